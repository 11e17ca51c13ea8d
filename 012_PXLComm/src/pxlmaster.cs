/*
 * Wraps one KDPSession that talks to a pXL master and re-raises the session's events as this
 * object's own events, each tagged with the master's Guid. A caller builds it with connection
 * info, which creates an unconnected session. The caller then calls Connect or StartListen, and
 * both hook the session's events through CreateKDPSessionEventHandlers before handing off to the
 * session. Send passes a command straight through, while SendAndWait also blocks on evtGotResponse
 * until the protocol-packet handler sets it. Changing MasterConnectionInfo can rebuild the
 * session, and Close or Dispose shuts the session down, unhooks its handlers and drops it.
 */
using System;
using System.Threading;
using System.Runtime.CompilerServices;
using System.Diagnostics;

using CommUtils;
using LanlaRen;

namespace PXLComm
{    
    /// <summary>
    /// Carries a received packet up to subscribers together with the Guid of the master it came
    /// from. The handlers below pass the session's buffer array reference itself, so subscribers
    /// share that array with the session's own event.
    /// </summary>
    public class PXLMasterPacketEventArgs : EventArgs
    {
        public readonly Guid pxlmasterguid;
        public readonly byte[] packetbuffer;

        public PXLMasterPacketEventArgs(Guid guid, byte[] bytearray)
        {
            this.pxlmasterguid = guid;
            this.packetbuffer = bytearray;
        }
    }

    /// <summary>
    /// Carries a status or error message from the session, tagged with the Guid of the master whose
    /// session raised it.
    /// </summary>
    public class PXLMasterCommEventArgs : EventArgs
    {
        public readonly Guid pxlmasterguid;
        public readonly string commMessage;

        public PXLMasterCommEventArgs(Guid guid, string msg)
        {
            this.pxlmasterguid = guid;
            this.commMessage = msg;
        }
    }

    /// <summary>
    /// Control class for a pXL master running PXLPROTOCOL
    /// </summary>
    public class PXLMaster : IDisposable
    {

        #region Disposed
        /// <summary>
        /// Turned on by the TextfileToSaveKDPCommands setter. While it is true, each session that
        /// CreateKDPSession builds, and each session Connect reaches past its early returns, is
        /// given the text file path.
        /// </summary>
        private bool m_SaveKDPCommands = false;

        /// <summary>
        /// Tears down in a fixed order. It disconnects first if either this object or its session
        /// reports a connection, then calls Close, which shuts the session down and unhooks the
        /// handlers. The StackFrame only supplies the method name for log lines.
        /// </summary>
        public void Dispose()
        {

            System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

            if (IsConnected() || (kdpsession != null && kdpsession.IsConnected()))
            {
                Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " Calling PXLMaster.Disconnect()",
                    ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                
                // This result is thrown away; Dispose goes on to Close whatever Disconnect
                // reports.
                PXLCommResult result = new PXLCommResult();
                this.Disconnect(ref result);
            }

            Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " Calling PXLMaster.Close()",
                ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
            // Close absorbs its own exceptions, so Dispose still reaches the last steps when the
            // session is already gone.
            this.Close();

            Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " Dispose() COMPLETED. Setting KDPSession = NULL",
                ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

            // Close normally leaves this null already; this also covers a Close that threw before
            // reaching its own reset.
            if (this.kdpsession != null)
            {
                kdpsession = null;
            }
        }

        public ALBEDEXLogging._ALBEDEXLoggingThresholds LoggingThreshold
        {
            get
            {
                return m_LoggingThreshold;
            }
        }

        public ALBEDEXLogging._ALBEDEXLoggingTypes LoggingType
        {
            get
            {
                return m_LoggingType;
            }
        }

        public string TracerXLogFile
        {
            get
            {
                return m_TracerXLogFile;
            }
        }

        public ALBEDEXLogging Logger
        {
            get
            {
                return m_Logger;
            }
        }

        /// <summary>
        /// The default threshold is the bitwise OR of the Critical, Error and Info flags, and
        /// InitializeLogging replaces it. CreateKDPSession(true) hands the current value to new
        /// sessions.
        /// </summary>
        private ALBEDEXLogging._ALBEDEXLoggingThresholds m_LoggingThreshold = ALBEDEXLogging._ALBEDEXLoggingThresholds.ALBEDEXThreshold_Critical | ALBEDEXLogging._ALBEDEXLoggingThresholds.ALBEDEXThreshold_Error |
            ALBEDEXLogging._ALBEDEXLoggingThresholds.ALBEDEXThreshold_Info;

        private ALBEDEXLogging._ALBEDEXLoggingTypes m_LoggingType = ALBEDEXLogging._ALBEDEXLoggingTypes.TYPE_TRACERX;


        /// <summary>
        /// This name is used for TracerX output until InitializeLogging supplies the parent's file
        /// name.
        /// </summary>
        private string m_TracerXLogFile = "PXLCommV3"; //For TracerX
        /// <summary>
        /// The logger exists from construction, so the log calls in the constructor path have an
        /// object to call; InitializeLogging configures it later.
        /// </summary>
        private ALBEDEXLogging m_Logger = new ALBEDEXLogging();
        private bool SaveKDPCommands
        {
            get
            {
                return m_SaveKDPCommands;
            }
        }
        private string m_TextfileToSaveKDPCommands = "";
        /// <summary>
        /// A non-empty path switches saving on, while null or empty leaves the flag as it was. This
        /// setter does not touch the live session; the path reaches a session only when
        /// CreateKDPSession builds one or Connect runs past its early returns.
        /// </summary>
        public string TextfileToSaveKDPCommands
        {
            set
            {
                this.m_TextfileToSaveKDPCommands = value;

                if (this.m_TextfileToSaveKDPCommands != null && this.m_TextfileToSaveKDPCommands.Length > 0)
                {
                    this.m_SaveKDPCommands = true;
                }
            }
            get
            {
                return this.m_TextfileToSaveKDPCommands;
            }
        }

        #endregion

        #region Events
        /// <summary>
        /// The handlers in the Event Handlers region raise these events when they forward events
        /// from the current session. None of them fire until Connect or StartListen has hooked that
        /// session.
        /// </summary>
        public event EventHandler<PXLMasterPacketEventArgs> PXLProtocolPacketReceived;
        public event EventHandler<PXLMasterPacketEventArgs> PXLTransactionEventReceived;
        public event EventHandler<PXLMasterCommEventArgs> PXLConnectedToPCEventReceived;
        public event EventHandler<PXLMasterCommEventArgs> PXLDisconnectedFromPCEventReceived;
        public event EventHandler<PXLMasterCommEventArgs> PCConnectedToPXLEventReceived;
        public event EventHandler<PXLMasterCommEventArgs> PCDisconnectedFromPXLEventReceived;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommLostEvent;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommErrorEvent;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommOpenErrorEvent;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommTimeoutEvent;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommReceiveDataError;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommSendDataError;
        public event EventHandler<PXLMasterCommEventArgs> PXLCommProgressMessage;
        #endregion

        #region Private Variables
        /// <summary>
        /// These are the values stored in master_type and compared by IsEntraguardMaster.
        /// </summary>
        public const int MASTER_TYPE_PXL = 1;
        public const int MASTER_TYPE_ENTRAGUARD = 2;
        /// <summary>
        /// Starts as pXL, and Initialize sets it to pXL again; only the MasterType setter changes
        /// it afterwards.
        /// </summary>
        private int master_type = MASTER_TYPE_PXL;  // 1 = pXL
        // 2 = Entraguard
        private ConnectionInfo connectinfo;
        /// <summary>
        /// This is the one session the master drives. CreateKDPSession and the connection-type
        /// branch of MasterConnectionInfo replace it, and Close and Dispose set it to null.
        /// </summary>
        private KDPSession kdpsession;
        /// <summary>
        /// Connect, Disconnect and Close all lock this object, so on one master those three never
        /// run at the same time.
        /// </summary>
        private object mutexconnectinprogress = new object();
        private object locksendcommand;
        /// <summary>
        /// Set while a StartListen call is past its entry check. Another caller that finds it set
        /// returns false at once.
        /// </summary>
        private ManualResetEvent listeninprogress = new ManualResetEvent(false);
        private object mutexlisteninprogress = new object();
        /// <summary>
        /// Works like listeninprogress, but guards StopListen.
        /// </summary>
        private ManualResetEvent stoplisteninprogress = new ManualResetEvent(false);
        private object mutexstoplisteninprogress = new object();
        private object locklisten;
        private Guid pxlmaster_guid;
        /// <summary>
        /// Send and SendAndWait each take their own lock. That serializes calls of the same method,
        /// but one Send can still run alongside one SendAndWait.
        /// </summary>
        private object mutexsendinprogress = new object();
        private object mutexsendandwaitinprogress = new object();
        /// <summary>
        /// True from a Connect attempt until the next Disconnect. The MasterConnectionInfo setter
        /// reads it to decide whether to reconnect a rebuilt session. Being volatile, a write is
        /// seen by other threads without taking a lock.
        /// </summary>
        private volatile bool m_bConnect = false;
        /// <summary>
        /// SendAndWait resets this before sending and the protocol-packet handler sets it. That
        /// signal is the only thing that ends SendAndWait's wait early.
        /// </summary>
        private ManualResetEvent evtGotResponse = new ManualResetEvent(false);
        #endregion

        #region Constructors
        /// <summary>
        /// Initializes the connection information for the master.  This call does not create any
        /// communication ports.
        /// </summary>
        public PXLMaster(ConnectionInfo ci, Guid myGUID)
        {
            // Initialize must run first, because it sets the Guid that every forwarded event
            // carries.
            this.Initialize(myGUID);

            // kdpsession is still null here, so the setter only stores ci and neither builds nor
            // swaps a session.
            this.MasterConnectionInfo = ci;

            if (kdpsession != null)
            {
                PXLCommResult result = new PXLCommResult();
                this.Disconnect(ref result);
                kdpsession = null;
            }
            // Builds the session without setting up its logging. Connect and StartListen create a
            // session with logging only when none exists, so session logs come from a later
            // InitializeLogging call, which forwards to this session.
            this.CreateKDPSession(false);
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Replaces any current session with a fresh one built from MasterConnectionInfo. An
        /// existing session is first put through Disconnect, which takes the connect lock and
        /// clears m_bConnect. The save-to-file path is copied in when saving is on, and session
        /// logging is set up only when bLogging is true.
        /// </summary>
        private void CreateKDPSession(bool bLogging)
        {
            StackFrame sf = new StackFrame();

            if (kdpsession != null)
            {
                PXLCommResult result = new PXLCommResult();
                this.Disconnect(ref result);
                kdpsession = null;
            }

            Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " CREATING NEW KDPSESSION OBJECT",
                ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

            // No event handlers are attached here; Connect and StartListen attach them.
            kdpsession = new KDPSession(this.MasterConnectionInfo);

            if (this.SaveKDPCommands)
            {
                this.kdpsession.TextfileToSaveKDPCommands = this.TextfileToSaveKDPCommands;
            }
            if (bLogging)
            {
                this.kdpsession.InitializeLogging(this.LoggingThreshold, this.LoggingType, this.TracerXLogFile);
            }
        }


         /// <summary>
         /// Stores the Guid, resets the master type to pXL and creates two lock objects.
         /// </summary>
         private void Initialize(Guid myGUID)
        {
            pxlmaster_guid = myGUID;
            this.MasterType = MASTER_TYPE_PXL;
            locksendcommand = new object();
            locklisten = new object();
        }

        /// <summary>
        /// Records the logging settings, configures this object's logger and passes the same
        /// settings to the session if one exists. A session created later by CreateKDPSession(true)
        /// reads the stored values through the properties.
        /// </summary>
        public void InitializeLogging(ALBEDEXLogging._ALBEDEXLoggingThresholds enLoggingThreshold,ALBEDEXLogging._ALBEDEXLoggingTypes enLoggingType,
           string szParentTracerXLogFile)
        {
            m_LoggingThreshold = enLoggingThreshold;
            m_LoggingType = enLoggingType;
            m_TracerXLogFile = szParentTracerXLogFile;
            this.Logger.InitializeLogging(LoggingThreshold, LoggingType, TracerXLogFile, "PXL Gateway", "PXL Master", 20, 3);

            // Only an existing session is updated here.
            if (kdpsession != null)
            {
                this.kdpsession.InitializeLogging(enLoggingThreshold,enLoggingType, szParentTracerXLogFile);
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
		/// check if is Entraguard
		/// </summary>
		/// <returns>true/false</returns>
		public bool IsEntraguardMaster
		{
			get
			{
				// True only when MasterType equals MASTER_TYPE_ENTRAGUARD (2). Any other value,
				// including values matching neither constant, reads as false.
				return MASTER_TYPE_ENTRAGUARD == this.MasterType;
			}
		}

		/// <summary>
		/// Get the master type
		/// </summary>
		/// <returns>MasterType</returns>
		public int MasterType
		{
			get
			{
				return this.master_type;
			}
            // Any int is accepted; nothing here checks it against the two constants.
            set
            {
                this.master_type = value;
            }
		}


        /// <summary>
        /// Get the Master connection information structure
        /// </summary>
        /// <returns>ConnectionInfo object containing the pxl master connection info</returns>
        public ConnectionInfo MasterConnectionInfo
        {
            get
            {
                return this.connectinfo;
            }

            // Stores the new info, then touches the session only when both a session and the new
            // info exist. A change of connection type rebuilds the session, and any other change
            // is copied onto the existing session in place.
            set
            {
                this.connectinfo = value;

                if ((this.kdpsession != null) && (this.connectinfo != null))
                {
                    if (this.kdpsession.KDPConnectionInfo.connectiontype != this.connectinfo.connectiontype)
                    {
                        Logger.LogThisMessage("Changing PXL connection type", ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Info, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                        // A session that is not running is simply replaced by a new one built
                        // from the new connection info; a running one is shut down first.
                        if (kdpsession.KDPRunning)
                        {
                            // Read before Shutdown, so the reconnect decision below reflects the
                            // state before teardown.
                            bool wasconnected = this.kdpsession.IsConnected();

                            PXLCommResult tempresult = new PXLCommResult();
                            this.kdpsession.Shutdown(ref tempresult);
                            // Nulling first keeps CreateKDPSession from calling Disconnect.
                            // Disconnect would clear m_bConnect and so prevent the reconnect below
                            // when the old session was wanted but not yet connected.
                            this.kdpsession = null;
                            this.CreateKDPSession(false);

                            // Example: if Connect was called but the link was down, wasconnected
                            // is false and m_bConnect is true, so the new session is still
                            // connected. Connect then finds a non-null session, hooks its handlers
                            // and calls its Connect.
                            if (wasconnected || this.m_bConnect)
                            {
                                this.Connect(ref tempresult);
                            }
                        }
                        else
                        {
                            // A session that is not running is dropped without Shutdown. The
                            // replacement has no handlers until Connect or StartListen runs.
                            this.kdpsession = null;
                            this.CreateKDPSession(false);
                        }
                    }
                    else
                    {
                        Logger.LogThisMessage("Changing PXL connection properties", ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Info, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                        // With the same type, the existing session just takes the new info and no
                        // reconnect happens here.
                        this.kdpsession.KDPConnectionInfo = this.connectinfo;
                    }
                }
            }
        }

        /// <summary>
        /// Get the master GUID
        /// </summary>
        /// <returns>Master guid</returns>
        public Guid GUID
        {
            get
            {
                // This is the id given to the constructor, and it is stamped on every event this
                // object raises.
                return this.pxlmaster_guid;
            }
        }

        /// <summary>
        /// Determines whether the pxl master is connected
        /// </summary>
        /// <returns>true if the pxl master is communicating, false otherwise</returns>
        public bool IsConnected()
        {
            try
            {
                // Any exception, including a null session, is reported as not connected. That lets
                // Dispose and Connect call this at any point, even after Close has dropped the
                // session.
                return this.kdpsession.IsConnected();
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Connect to the master via opening the port to it
        /// </summary>
        /// <param name="commresult">User allocated PXLCommResult structure, which will contain the
        /// connect result and any error code</param>
        /// <returns>true upon success, false upon failure</returns>
        public bool Connect(ref PXLCommResult commresult)
        {
            // Used only to put the calling method's name into log messages.
            StackFrame sf = new StackFrame();

            try
            {
                // Held for the whole attempt, so Connect cannot overlap Disconnect, Close or
                // another Connect on this master.
                lock (this.mutexconnectinprogress)
                {
                    // This early return leaves commresult exactly as the caller passed it, unlike
                    // the similar check below, which sets Success.
                    if (this.IsConnected()) 
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " RETURNING TRUE; Already connected to PXL Master",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                        return true;
                    }

                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " CONNECTING: now attempting connection",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // Set before any check, so even an attempt that fails marks the master as
                    // wanting a connection for the MasterConnectionInfo setter.
                    m_bConnect = true;

                    if (this.MasterConnectionInfo == null)
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " ERROR: NULL MASTERCONNECTIONINFO; ConnectionInfo is not properly initialized.",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Error, ALBEDEXLogging.GalribexLoggers.Logger_All);

                        commresult.result = CommResult.ConnectionInfoNull;
                        commresult.errormsg = "Initialization Error: PXL Master connection information not properly initialized";
                        return false;
                    }

                    if ((kdpsession != null) && (kdpsession.IsConnected()))
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " RETURNING TRUE. KDPSession is already connected to PXL Master", 
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                        commresult.result = CommResult.Success;
                        return true;
                    }

                    // Only a missing session is created here, with logging. An existing
                    // unconnected session is reused as it is.
                    if (kdpsession == null)
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " calling CreateKDPSession()",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                        this.CreateKDPSession(true);
                    }

                    if (kdpsession == null)
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " ERROR: FAILED creating KDPSession object.",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Error, ALBEDEXLogging.GalribexLoggers.Logger_All);

                        commresult.result = CommResult.KDPSessionError;
                        commresult.errormsg = "KDP Session Initialization Error: Failed trying to create KDP Session";
                        return false;
                    }
                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " calling CreateKDPSessionEventHandlers()",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // Called on every attempt. Each subscription inside is guarded by the
                    // session's matching IsNull check, and the bool result is not looked at here.
                    this.CreateKDPSessionEventHandlers();

                    // Copied again on every attempt, so a path set after construction reaches the
                    // session before it connects.
                    if (this.SaveKDPCommands)
                    {
                        this.kdpsession.TextfileToSaveKDPCommands = this.TextfileToSaveKDPCommands;
                    }

                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " CONNECTING: calling KDPSession.Connect()",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // The session's Connect fills commresult, and its result is returned as it is
                    // after logging.
                    bool bResult = kdpsession.Connect(ref commresult);

                    if (bResult)
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " CONNECTING: SUCCESSFULLY CONNECTED TO PXL MASTER",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Info, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                    }
                    else
                    {
                        Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " CONNECTING: FAILED WITH ERROR MESSAGE = " + commresult.errormsg,
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Error, ALBEDEXLogging.GalribexLoggers.Logger_All);
                    }
                    return bResult;
                }
            }
            catch(System.Exception ex)
            {
                // Any exception becomes DataCommError carrying the exception text. The lock is
                // released as control leaves the lock block.
                Logger.HandleException(sf.GetMethod(), ex);
                commresult.errormsg = ex.Message;
                commresult.result = CommResult.DataCommError;
                return false;
            }
        }

        /// <summary>
        /// Disconnect from the master by sending a disconnect command and closing the port.
        /// </summary>
        /// <param name="commresult">User allocated PXLCommResult structure, which will contain the
        /// disconnect result and any error code</param>
        /// <returns>true upon success, false upon failure</returns>
        public bool Disconnect(ref PXLCommResult commresult)
        {
            StackFrame sf = new StackFrame();

            try
            {
                lock (mutexconnectinprogress)
                {
                    // Cleared first, even when there is no session, so a later connection-type
                    // change will not reconnect unless the old session reports itself connected.
                    m_bConnect = false;
                    // Having no session counts as success with result Disconnected, so Dispose and
                    // CreateKDPSession can call this without first checking.
                    if (kdpsession == null)
                    {
                        commresult.result = CommResult.Disconnected;
                        commresult.errormsg = "PXLMaster.Disconnect(): Already disconnected from PXL Master. KDPSession object is null.";
                        return true;
                    }

                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " calling KDPSession.Disconnect()",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // The session stays assigned and keeps its handlers; only Close drops it.
                    bool result = this.kdpsession.Disconnect(ref commresult);

                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " DISCONNECT() COMPLETED. Returning to caller.",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Info, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    return result;
                }
            }
            catch(System.Exception ex)
            {
                // Unlike Connect, which logs through Logger.HandleException directly, this reports
                // through SessionHandleException, which adds the master's name when one is set.
                this.SessionHandleException(ex);

                commresult.errormsg = ex.Message;
                commresult.result = CommResult.DataCommError;
                return false;
            }

        }

        /// <summary>
        /// Creates event handlers for KDPSession events. Called by C# interface.
        /// </summary>
        /// <returns>true upon success, false otherwise</returns>
        public bool CreateKDPSessionEventHandlers()
        {
            StackFrame sf = new StackFrame();

            try
            {
                // Each event is subscribed only when the session's matching IsNull method returns
                // true, which lets both Connect and StartListen call this. Any exception, such as
                // a null session, returns false, and subscriptions made before the exception stay
                // in place.
                if (kdpsession.EventPXLProtocolPacketReceivedIsNull())
                {
                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " ADDING KDPSESSION EVENT DELEGATES",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // The delegates point at this instance, so the session keeps this object
                    // reachable until DeleteKDPSessionEventHandlers or Close removes them.
                    kdpsession.PXLProtocolPacketReceived += new EventHandler<PXLPacketEventArgs>(kdpsession_PXLProtocolPacketReceived);
                }
                if (kdpsession.EventPXLTransactionEventReceivedIsNull())
                {
                    kdpsession.PXLTransactionEventReceived += new EventHandler<PXLPacketEventArgs>(kdpsession_PXLTransactionEventReceived);
                }
                if (kdpsession.EventCommPXLConnectedToPCIsNull())
                {
                    kdpsession.CommPXLConnectedToPC += new EventHandler<CommEventArgs>(kdpsession_CommPXLConnectedToPC);
                }
                if (kdpsession.EventCommPXLDisconnectedFromPCIsNull())
                {
                    kdpsession.CommPXLDisconnectedFromPC += new EventHandler<CommEventArgs>(kdpsession_CommPXLDisconnectedFromPC);
                }
                if (kdpsession.EventCommPCConnectedToPXLIsNull())
                {
                    kdpsession.CommPCConnectedToPXL += new EventHandler<CommEventArgs>(kdpsession_CommPCConnectedToPXL);
                }
                if (kdpsession.EventCommPCDisconnectedFromPXLIsNull())
                {
                    kdpsession.CommPCDisconnectedFromPXL += new EventHandler<CommEventArgs>(kdpsession_CommPCDisconnectedFromPXL);
                }
                if (kdpsession.EventCommLostIsNull())
                {
                    kdpsession.CommLost += new EventHandler<CommEventArgs>(kdpsession_CommLost);
                }
                if (kdpsession.EventCommErrorIsNull())
                {
                    kdpsession.CommError += new EventHandler<CommEventArgs>(kdpsession_CommError);
                }
                if (kdpsession.EventCommOpenErrorIsNull())
                {
                    kdpsession.CommOpenError += new EventHandler<CommEventArgs>(kdpsession_CommOpenError);
                }
                if (kdpsession.EventCommTimeoutIsNull())
                {
                    kdpsession.CommTimeout += new EventHandler<CommEventArgs>(kdpsession_CommTimeout);
                }
                if (kdpsession.EventCommReceiveDataErrorIsNull())
                {
                    kdpsession.CommReceiveDataError += new EventHandler<CommEventArgs>(kdpsession_CommReceiveDataError);
                }
                if (kdpsession.EventCommSendDataErrorIsNull())
                {
                    kdpsession.CommSendDataError += new EventHandler<CommEventArgs>(kdpsession_CommSendDataError);
                }
                if (kdpsession.EventPXLCommProgressMessageIsNull())
                {
                    kdpsession.PXLCommProgressMessage += new EventHandler<CommEventArgs>(kdpsession_PXLCommProgressMessage);
                }

                return true;
            }
            catch(System.Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Deletes event handlers for KDPSession events. Called by C# interface.
        /// </summary>
        /// <returns>true upon success, false otherwise</returns>
        public bool DeleteKDPSessionEventHandlers()
        {
            try
            {
                // Each removal builds a new delegate for the same method on this instance. C#
                // delegate equality matches it to the one that was added, so the original
                // subscription is removed. Any exception, such as a null session, returns false.
                if (!kdpsession.EventPXLProtocolPacketReceivedIsNull())
                {
                    kdpsession.PXLProtocolPacketReceived -= new EventHandler<PXLPacketEventArgs>(kdpsession_PXLProtocolPacketReceived);
                }
                if (!kdpsession.EventPXLTransactionEventReceivedIsNull())
                {
                    kdpsession.PXLTransactionEventReceived -= new EventHandler<PXLPacketEventArgs>(kdpsession_PXLTransactionEventReceived);
                }
                if (!kdpsession.EventCommPXLConnectedToPCIsNull())
                {
                    kdpsession.CommPXLConnectedToPC -= new EventHandler<CommEventArgs>(kdpsession_CommPXLConnectedToPC);
                }
                if (!kdpsession.EventCommPXLDisconnectedFromPCIsNull())
                {
                    kdpsession.CommPXLDisconnectedFromPC -= new EventHandler<CommEventArgs>(kdpsession_CommPXLDisconnectedFromPC);
                }
                if (!kdpsession.EventCommPCConnectedToPXLIsNull())
                {
                    kdpsession.CommPCConnectedToPXL -= new EventHandler<CommEventArgs>(kdpsession_CommPCConnectedToPXL);
                }
                if (!kdpsession.EventCommPCDisconnectedFromPXLIsNull())
                {
                    kdpsession.CommPCDisconnectedFromPXL -= new EventHandler<CommEventArgs>(kdpsession_CommPCDisconnectedFromPXL);
                }
                if (!kdpsession.EventCommLostIsNull())
                {
                    kdpsession.CommLost -= new EventHandler<CommEventArgs>(kdpsession_CommLost);
                }
                if (!kdpsession.EventCommErrorIsNull())
                {
                    kdpsession.CommError -= new EventHandler<CommEventArgs>(kdpsession_CommError);
                }
                if (!kdpsession.EventCommOpenErrorIsNull())
                {
                    kdpsession.CommOpenError -= new EventHandler<CommEventArgs>(kdpsession_CommOpenError);
                }
                if (!kdpsession.EventCommTimeoutIsNull())
                {
                    kdpsession.CommTimeout -= new EventHandler<CommEventArgs>(kdpsession_CommTimeout);
                }
                if (!kdpsession.EventCommReceiveDataErrorIsNull())
                {
                    kdpsession.CommReceiveDataError -= new EventHandler<CommEventArgs>(kdpsession_CommReceiveDataError);
                }
                if (!kdpsession.EventCommSendDataErrorIsNull())
                {
                    kdpsession.CommSendDataError -= new EventHandler<CommEventArgs>(kdpsession_CommSendDataError);
                }
                if (!this.kdpsession.EventPXLCommProgressMessageIsNull())
                {
                    this.kdpsession.PXLCommProgressMessage -= new EventHandler<CommEventArgs>(this.kdpsession_PXLCommProgressMessage);
                }

                return true;
            }
            catch(System.Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Put the Master connection into a listen only mode.  This can be used by upper layers when
        /// a master must accept unsolicited communication (i.e. error transactions)
        /// </summary>
        /// <param name="commresult">User allocated PXLCommResult structure, which will contain the
        /// result and any error code</param>
        /// <returns>true upon success, false otherwise</returns>
        public bool StartListen(ref PXLCommResult commresult)
        {
            try
            {
                //Lock resource so two startlisten calls do not run at the same time
                lock (mutexlisteninprogress)
                {
                    //First, check if a startlisten is already in progress
                    if (listeninprogress.WaitOne(0))
                    {
                        // WaitOne(0) only tests the event without blocking. A set event means
                        // another StartListen is running, and this call returns false without
                        // filling in commresult.
                        return false;
                    }
                    //Set flag that indicates startlisten is in progress
                    listeninprogress.Set();
                }

                // Unlike Connect, this path does not take mutexconnectinprogress, so it can
                // overlap a Connect or Close.
                if (MasterConnectionInfo == null)
                {
                    commresult.result = CommResult.ConnectionInfoNull;
                    commresult.errormsg = "Initialization Error: PXL Master connection information not properly initialized";
                    return false;
                }

                if (kdpsession == null)
                {
                    // Created with logging when it is missing, as in Connect. m_bConnect is not
                    // touched, so listening alone does not make the connection-info setter
                    // reconnect.
                    this.CreateKDPSession(true);
                }

                if (kdpsession == null)
                {
                    commresult.result = CommResult.KDPSessionError;
                    commresult.errormsg = "KDP Session Initialization Error: Failed trying to create KDP Session";
                    return false;
                }
                // The events are hooked before the session starts listening, so whatever the
                // session raises from then on reaches this object.
                this.CreateKDPSessionEventHandlers();

                // The session's StartListen fills commresult.
                return kdpsession.StartListen(ref commresult);
            }
            catch(System.Exception ex)
            {
                this.SessionHandleException(ex);

                commresult.errormsg = ex.Message;
                commresult.result = CommResult.DataCommError;
                return false;
            }
            finally
            {
                //Reset flag that indicates startlisten is in progress
                listeninprogress.Reset();
            }

        }

        /// <summary>
        /// Remove a Master connection from a listen only mode.
        /// </summary>
        /// <param name="commresult">User allocated PXLCommResult structure, which will contain the result and any error code</param>
        /// <returns>true upon success, false otherwise</returns>
        public bool StopListen(ref PXLCommResult commresult)
        {
            try
            {
                //Lock resource so two stoplisten calls do not run at the same time
                lock (mutexstoplisteninprogress)
                {
                    //First, check if a stoplisten is already in progress
                    if (stoplisteninprogress.WaitOne(0))
                    {
                        return false;
                    }
                    //Set flag that indicates stoplisten is in progress
                    stoplisteninprogress.Set();
                }

                // Checked before the session, so a master without connection info fails with
                // ConnectionInfoNull even when there is no session to stop.
                if (MasterConnectionInfo == null)
                {
                    commresult.result = CommResult.ConnectionInfoNull;
                    commresult.errormsg = "Initialization Error: PXL Master connection information not properly initialized";
                    return false;
                }

                if (kdpsession == null)
                {
                    // With no session there is nothing to stop, so this returns success and leaves
                    // commresult unchanged.
                    return true;
                }

                return kdpsession.StopListen(ref commresult);
            }
            catch(System.Exception ex)
            {
                this.SessionHandleException(ex);

                commresult.errormsg = ex.Message;
                commresult.result = CommResult.DataCommError;
                return false;
            }
            finally
            {
                //Reset flag that indicates stoplisten is in progress
                stoplisteninprogress.Reset();
            }
        }


        /// <summary>
        /// Shuts the session down, unhooks its handlers and drops it, all under the connect lock.
        /// Handlers are still attached while Shutdown runs and are removed only afterwards. With no
        /// session, the Shutdown call throws and the empty catch returns quietly, so calling Close
        /// again returns without error.
        /// </summary>
        public void Close()
        {
            StackFrame sf = new StackFrame();

            try
            {
                lock(this.mutexconnectinprogress)
                {
                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " Calling KDPSession.Shutdown()", ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                    PXLCommResult result = new PXLCommResult();
                    // The shutdown result is thrown away; Close reports nothing to its caller.
                    this.kdpsession.Shutdown(ref result);

                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " Calling DeleteKDPSessionEventHandlers()", ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                    this.DeleteKDPSessionEventHandlers();

                    Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod() + " Close() COMPLETED. Setting KDPSession = NULL",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // After this, Connect or StartListen builds a fresh session with logging.
                    // m_bConnect is not cleared here.
                    kdpsession = null;
                }
            }
            catch
            {
                //Resource already locked or closed...
            }

        }
        
        //Will get an event if something goes wrong...
        public bool Send(byte[] command, byte channel, ref PXLCommResult commresult)
        {
            lock (this.mutexsendinprogress)
            {
                try
                {
                    // A missing or unconnected session gives Disconnected, with errormsg left as
                    // the caller passed it.
                    if (((kdpsession == null) || !kdpsession.IsConnected()))
                    {
                        commresult.result = CommResult.Disconnected;
                        return false;
                    }

                    // Returns the session's own result without waiting for any reply.
                    return this.kdpsession.Send(command, channel, ref commresult);
                }
                catch(System.Exception ex)
                {
                    this.SessionHandleException(ex);

                    commresult.errormsg = ex.Message;
                    commresult.result = CommResult.DataCommError;
                    return false;
                }
            }
        }

        //Will get an event if something goes wrong or eventreceived
        public bool SendAndWait(byte[] command, byte channel, int responsetimeoutmilliseconds, ref PXLCommResult commresult)
        {
            lock (this.mutexsendandwaitinprogress)
            {
                try
                {

                    // Checked under this method's lock; as in Send, errormsg is not set on this
                    // path.
                    if (((kdpsession == null) || !kdpsession.IsConnected()))
                    {
                        commresult.result = CommResult.Disconnected;
                        return false;
                    }
                    // Reset before sending, so a packet that arrived for an earlier command cannot
                    // end this wait early. Any protocol packet after this point ends it, whether
                    // or not it answers this command.
                    evtGotResponse.Reset();
                    // The hex form is only for log lines. A null command throws here and comes
                    // back as DataCommError.
                    string commandString = KDPUtilities.GetHexString(command, command.Length);

                    this.Logger.LogThisMessage("PXLMaster.SendAndWait(): CALLING KDPSession.SendAndWait() for command = " + commandString,
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // A session-level failure returns with the commresult the session filled in,
                    // and no wait for a reply follows.
                    if (!this.kdpsession.SendAndWait(command, channel, ref commresult))   // << COMMUNICATION ERROR
                    {
                        this.Logger.LogThisMessage("KDPSession.SendAndWait() FAILED for command = " + commandString +
                            " with message = " + commresult.errormsg,
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                        return false;
                    }

                    this.Logger.LogThisMessage("PXLMaster.SendAndWait() WAITING for PXL MASTER RESPONSE to command = " + commandString,
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // Example: with 3000 the thread blocks up to 3 seconds for the handler to set
                    // evtGotResponse, and Timeout.Infinite (-1) waits with no limit. The handler
                    // sets the event only when PXLProtocolPacketReceived has a subscriber, so
                    // without one this ends by timing out.
                    if (!evtGotResponse.WaitOne(responsetimeoutmilliseconds))//Wait for KDPSession thread to set this handle...                    
                    {
                        this.Logger.LogThisMessage("PXLMaster.SendAndWait() TIMED OUT WAITING for PXL MASTER RESPONSE to command = " + commandString,
                            ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Info, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);
                        //Timeout!
                        commresult.result = CommResult.DataCommTimeout;
                        // A timeout sets DataCommTimeout but leaves errormsg as it was.
                        return false;
                    }

                    this.Logger.LogThisMessage("PXLMaster.SendAndWait() RECEIVED PXL MASTER RESPONSE for command = " + commandString,
                        ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                    // True only means a protocol packet arrived. The packet itself reaches the
                    // caller through the PXLProtocolPacketReceived event, not through this method.
                    return true;
                }
                catch (System.Exception ex)
                {
                    this.SessionHandleException(ex);

                    commresult.errormsg = ex.Message;
                    commresult.result = CommResult.DataCommError;
                    return false;
                }
            }
        }

        #endregion

        #region Event Handlers

        /// <summary>
        /// Logs the packet in hex, releases a waiting SendAndWait and forwards the buffer with this
        /// master's Guid. All three steps happen only when someone subscribes to
        /// PXLProtocolPacketReceived.
        /// </summary>
        private void kdpsession_PXLProtocolPacketReceived(object sender, PXLPacketEventArgs e)
        {
            if ((this.PXLProtocolPacketReceived != null))
            {
                string packetString = KDPUtilities.GetHexString(e.packetbuffer, e.packetbuffer.Length);
                this.Logger.LogThisMessage("PXLComm.PXLMaster: PXL PROTOCOL PACKET Received = " + packetString,
                    ALBEDEXLogging._ALBEDEXLoggingLevel.ALBEDEXLog_Debug, ALBEDEXLogging.GalribexLoggers.Logger_GalribexLogger);

                // Set before the subscribers run, so SendAndWait can return while they are still
                // handling the packet.
                evtGotResponse.Set(); //Notify that we got the response..

                this.PXLProtocolPacketReceived(this, new PXLMasterPacketEventArgs(this.pxlmaster_guid, e.packetbuffer));
            }
        }

        /// <summary>
        /// Forwards transaction events with only the Guid added. These never touch evtGotResponse,
        /// so they never end a SendAndWait.
        /// </summary>
        private void kdpsession_PXLTransactionEventReceived(object sender, PXLPacketEventArgs e)
        {
            if ((this.PXLTransactionEventReceived != null))
            {
                this.PXLTransactionEventReceived(this, new PXLMasterPacketEventArgs(this.pxlmaster_guid, e.packetbuffer));
            }
        }

        /// <summary>
        /// This handler and the ones below pass the session's message text up with this master's
        /// Guid, and do nothing when nobody subscribes.
        /// </summary>
        private void kdpsession_CommPXLConnectedToPC(object sender, CommEventArgs e)
        {
            if ((this.PXLConnectedToPCEventReceived != null))
            {
                this.PXLConnectedToPCEventReceived(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommPXLDisconnectedFromPC(object sender, CommEventArgs e)
        {
            if ((this.PXLDisconnectedFromPCEventReceived != null))
            {
                this.PXLDisconnectedFromPCEventReceived(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommPCConnectedToPXL(object sender, CommEventArgs e)
        {
            if ((this.PCConnectedToPXLEventReceived != null))
            {
                this.PCConnectedToPXLEventReceived(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommPCDisconnectedFromPXL(object sender, CommEventArgs e)
        {
            if ((this.PCDisconnectedFromPXLEventReceived != null))
            {
                this.PCDisconnectedFromPXLEventReceived(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        /// <summary>
        /// A lost connection is only forwarded here. kdpsession and m_bConnect are left as they
        /// are, so any reconnect has to come from a subscriber calling Connect.
        /// </summary>
        private void kdpsession_CommLost(object sender, CommEventArgs e)
        {
            if ((this.PXLCommLostEvent != null))
            {
                this.PXLCommLostEvent(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommError(object sender, CommEventArgs e)
        {
            //Pass up...
            if ((this.PXLCommErrorEvent != null))
            {
                this.PXLCommErrorEvent(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommOpenError(object sender, CommEventArgs e)
        {
            //Pass up...
            if ((this.PXLCommOpenErrorEvent != null))
            {
                this.PXLCommOpenErrorEvent(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommTimeout(object sender, CommEventArgs e)
        {
            //Pass up...
            if ((this.PXLCommTimeoutEvent != null))
            {
                this.PXLCommTimeoutEvent(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }

        private void kdpsession_CommReceiveDataError(object sender, CommEventArgs e)
        {
            //Pass up...
            if (PXLCommReceiveDataError != null)
            {
                PXLCommReceiveDataError(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }


        private void kdpsession_CommSendDataError(object sender, CommEventArgs e)
        {
            //Pass up...
            if (this.PXLCommSendDataError != null)
            {
                PXLCommSendDataError(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }


        private void kdpsession_PXLCommProgressMessage(object sender, CommEventArgs e)
        {
            if (this.PXLCommProgressMessage != null)
            {
                this.PXLCommProgressMessage(this, new PXLMasterCommEventArgs(pxlmaster_guid, e.message));
            }
        }
        #endregion

        #region Logging helpers

        /// <summary>
        /// Logs the exception under the master's PXLName when connection info carries a non-empty
        /// name. Otherwise it logs with this object alone.
        /// </summary>
        public void SessionHandleException(Exception ex)
        {
            if (string.IsNullOrEmpty(this.connectinfo.PXLName))
            {
                this.Logger.HandleException(this, ex);
            }
            else
            {
                this.Logger.HandleExceptionWithName(this.connectinfo.PXLName, this, ex);
            }
        }

        #endregion
    }
}

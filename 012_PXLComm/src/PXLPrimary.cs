/*
 * Wraps a KDPSession object so callers can connect to one primary PXL, listen on it and exchange
 * commands with it. Every session event is raised again as this object's own event, tagged with
 * this instance's GUID. The constructor stores the connection info and builds a session with
 * session logging off; Connect and StartListen rebuild a missing session with logging on, attach
 * the forwarding handlers and then hand off to the session. Connect, Disconnect and Close share
 * one lock, while Send and SendAndWait each use their own, and StartListen and StopListen each use
 * an event-plus-lock pair as an in-progress flag. SendAndWait blocks on a reset event that the
 * protocol-packet handler sets, so replies come back through that handler, and Dispose disconnects
 * if needed, closes and drops the session.
 */
using System;
using LanlaRen;
using System.Threading;

namespace PXLComm
{
	public class PXLPrimary : IDisposable
	{
		#region PRIVATE MEMBERS

		// LOGGING
		private ALBEDEXLogging._ALBEDEXLoggingThresholds m_LoggingThreshold = ALBEDEXLogging._ALBEDEXLoggingThresholds.THRESH_WARNING_DEBUG;
		/// <summary>
		/// Logging settings start at these defaults and are replaced by InitializeLogging; the
		/// session only gets them through InitializeLogging or CreateKDPSession(true).
		/// </summary>
		private ALBEDEXLogging._ALBEDEXLoggingTypes m_LoggingType = ALBEDEXLogging._ALBEDEXLoggingTypes.THRESH_FILE_TRACERX;
        private string m_TracerXLogFile = "PXLCommV3";
		private ALBEDEXLogging m_Logger = new ALBEDEXLogging();

		// TEXTFILE LOGGING OF KDP COMMANDS
		private string m_TextfileToSaveKDPCommands = "";
		/// <summary>
		/// Turned on only by the TextfileToSaveKDPCommands setter when it is given a non-empty
		/// path; CreateKDPSession and Connect copy the path into the session only while this is
		/// true.
		/// </summary>
		private bool m_SaveKDPCommands = false;

		public ALBEDEXLogging._ALBEDEXLoggingThresholds LoggingThreshold { get { return this.m_LoggingThreshold; } }
        public ALBEDEXLogging._ALBEDEXLoggingTypes LoggingType { get { return this.m_LoggingType; } }
        public string TracerXLogFile { get { return this.m_TracerXLogFile; } }
        public ALBEDEXLogging Logger { get { return this.m_Logger; } }
        private bool SaveKDPCommands { get { return this.m_SaveKDPCommands; } }
        public string TextfileToSaveKDPCommands
		{
			get
			{
				return this.m_TextfileToSaveKDPCommands;
			}

			set
			{
				this.m_TextfileToSaveKDPCommands = value;
				// A null or empty value stores the path but leaves the flag as it was, so
				// assigning an empty string after a real path does not switch saving off.
				if( this.m_TextfileToSaveKDPCommands != null && this.m_TextfileToSaveKDPCommands.Length > 0 )
				{
					this.m_SaveKDPCommands = true;
				}
			}
		}

		// PXL PRIMARY TYPES
		public const int PRIMARY_TYPE_PXL = 1;
		/// <summary>
		/// Initialize sets PrimaryType to PRIMARY_TYPE_PXL; IsEntraguardPrimary is true only when
		/// PrimaryType has been set to PRIMARY_TYPE_ENTRAGUARD afterwards.
		/// </summary>
		public const int PRIMARY_TYPE_ENTRAGUARD = 2;

		// KDP CONNECTION INFO
		private ConnectionInfo connectinfo;

		// KDP SESSION LAYER
		private KDPSession kdpsession;

		private int primary_type = PRIMARY_TYPE_PXL;
		private object locksendcommand;
		private object locklisten;
		private Guid pxlprimary_guid;

		/// <summary>
		/// Records that a connection was requested: Connect sets it before any check, even when it
		/// then fails, and Disconnect clears it. The PrimaryConnectionInfo setter reads it without
		/// taking the connect lock, and volatile makes that read see the latest write.
		/// </summary>
		private volatile bool m_bConnect = false;

		/// <summary>
		/// Serializes Connect, Disconnect and Close, so two of them cannot create, tear down or
		/// replace the session at the same time.
		/// </summary>
		private object mutexconnectinprogress = new Object();

		/// <summary>
		/// Used as a flag rather than waited on: StartListen tests it with WaitOne(0) under
		/// mutexlisteninprogress, sets it, and resets it in its finally block, so a second
		/// overlapping StartListen is turned away at once instead of queuing.
		/// </summary>
		private ManualResetEvent listeninprogress = new ManualResetEvent( false );
		private object mutexlisteninprogress = new Object();

		/// <summary>
		/// The same in-progress flag pattern as listeninprogress, used by StopListen.
		/// </summary>
		private ManualResetEvent stoplisteninprogress = new ManualResetEvent( false );
		private object mutexstoplisteninprogress = new Object();

		/// <summary>
		/// Send and SendAndWait each lock their own object, so a Send can run while a SendAndWait
		/// is still waiting for its reply.
		/// </summary>
		private object mutexsendinprogress = new Object();
		private object mutexsendandwaitinprogress = new Object();

		/// <summary>
		/// Reset by SendAndWait before it sends and set by kdpsession_PXLProtocolPacketReceived;
		/// any protocol packet that arrives sets it, whichever command the packet answers.
		/// </summary>
		private ManualResetEvent evtGotResponse = new ManualResetEvent( false );

		#endregion

		#region EVENTS AND EVENT PARAMETERS

		/// <summary>
		/// Every event below is raised from the matching kdpsession_ handler with this instance's
		/// GUID, on the thread that raised the session's own event.
		/// </summary>
		public event EventHandler< PXLMasterPacketEventArgs > PXLProtocolPacketReceived;
		public event EventHandler< PXLMasterPacketEventArgs > PXLTransactionEventReceived;
		public event EventHandler< PXLMasterCommEventArgs > PXLConnectedToPCEventReceived;
		public event EventHandler< PXLMasterCommEventArgs > PXLDisconnectedFromPCEventReceived;
		public event EventHandler< PXLMasterCommEventArgs > PCConnectedToPXLEventReceived;
		public event EventHandler< PXLMasterCommEventArgs > PCDisconnectedFromPXLEventReceived;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommLostEvent;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommErrorEvent;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommOpenErrorEvent;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommTimeoutEvent;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommReceiveDataError;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommSendDataError;
		public event EventHandler< PXLMasterCommEventArgs > PXLCommProgressMessage;

		#endregion

		#region CONSTRUCTOR AND INITIALIZATION

		public PXLPrimary( ConnectionInfo ci, Guid myGUID )
		{
			// Initialize runs first so the GUID and type are set; the session is still null at
			// this point, so the PrimaryConnectionInfo setter below only stores the value.
			Initialize( myGUID );
			this.PrimaryConnectionInfo = ci;

			// IN CASE OF PXL RESET & CONSTRUCTOR CALLED AGAIN, DISCONNECT FROM KDPSESSION BEFORE CREATING A NEW KDPSESSION OBJECT
			if( this.kdpsession != null )
			{
				PXLCommResult commresult = new PXLCommResult();
				this.Disconnect( ref commresult );

				this.kdpsession = null;
			}

			// Session logging is off here; a later InitializeLogging call turns it on for this
			// session.
			CreateKDPSession(false);
		}

		/// <summary>
		/// Replaces any existing session by disconnecting it first and then building a new one from
		/// PrimaryConnectionInfo. Event handlers are not attached here; Connect and StartListen
		/// attach them. Passing true hands this object's current logging settings to the new
		/// session.
		/// </summary>
		private void CreateKDPSession( bool bLogging )
		{
			// A StackFrame built with no arguments describes the current method, so GetMethod puts
			// this method's name in the log line.
			System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

			// IN CASE OF PXL RESET & CONSTRUCTOR CALLED AGAIN, DISCONNECT FROM KDPSESSION BEFORE CREATING A NEW KDPSESSION OBJECT
			if( this.kdpsession != null )
			{
				PXLCommResult commresult = new PXLCommResult();
				this.Disconnect( ref commresult );

				this.kdpsession = null;
			}

			this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " CREATING NEW KDPSESSION OBJECT", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM ); 
			this.kdpsession = new KDPSession(this.PrimaryConnectionInfo);

			if( this.SaveKDPCommands )
			{
				this.kdpsession.TextfileToSaveKDPCommands = this.TextfileToSaveKDPCommands;
			}

			if( bLogging )
			{
				this.kdpsession.InitializeLogging(this.LoggingThreshold, this.LoggingType, this.TracerXLogFile);
			}
		}

		/// <summary>
		/// Sets the GUID and resets the primary type to PRIMARY_TYPE_PXL; only the PrimaryType
		/// setter changes the type afterwards.
		/// </summary>
		private void Initialize( Guid myGUID )
		{
			this.pxlprimary_guid = myGUID;
			PrimaryType = PXLPrimary.PRIMARY_TYPE_PXL;

			this.locksendcommand = new Object();
			this.locklisten = new Object();
		}

		/// <summary>
		/// Can be called before or after a session exists: the settings are stored here and pushed
		/// to the current session, and sessions that Connect or StartListen build later get them
		/// through CreateKDPSession(true).
		/// </summary>
		public void InitializeLogging( ALBEDEXLogging._ALBEDEXLoggingThresholds enLoggingThreshold, ALBEDEXLogging._ALBEDEXLoggingTypes enLoggingType, string szParentTracerXLogFile )
		{
			// SET PXLCOMM CLASS LEVEL MEMBERS
			this.m_LoggingThreshold = enLoggingThreshold;
			this.m_LoggingType = enLoggingType;
			this.m_TracerXLogFile = szParentTracerXLogFile;

			// INITIALIZE LOGGING FOR THIS PXLCOMM CLASS
            this.Logger.InitializeLogging(this.LoggingThreshold, this.LoggingType, this.TracerXLogFile, "PXL Gateway", "Primary PXL", 20, 3);

			// PROPAGATE LOGGING INITIALIZATION TO KDPSESSION
			if( this.kdpsession != null )
			{
				this.kdpsession.InitializeLogging(this.LoggingThreshold, this.LoggingType, this.TracerXLogFile);
			}
		}
		#endregion

		#region PROPERTIES
		public bool IsEntraguardPrimary { get { return (PXLPrimary.PRIMARY_TYPE_ENTRAGUARD == this.PrimaryType); } }
		public int PrimaryType
		{
			get
			{
				return this.primary_type;
			}
			set
			{
				this.primary_type = value;
			}
		}
		
		public ConnectionInfo PrimaryConnectionInfo // Call this anytime you need to change connection properties
		{
			get
			{
				return this.connectinfo;
			}
			set
			{
				// The value is stored first, even when it is null; with no session, or with a null
				// value, nothing else changes.
				this.connectinfo = value;
				if( this.kdpsession != null && this.connectinfo != null )
				{
					// A different connection type needs a new session object, while a change
					// within the same type is pushed into the existing session.
					if( this.kdpsession.KDPConnectionInfo.connectiontype != this.connectinfo.connectiontype )
					{
						Logger.LogThisMessage( "Changing PXL connection type", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_ERROR, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						// A running session is shut down and replaced by a fresh one without
						// session logging. The new session reconnects when the old one was
						// connected or Connect had been requested, and that Connect reattaches the
						// event handlers.
						if( this.kdpsession.KDPRunning )
						{
							// Read before Shutdown and before the field is replaced, because the
							// decision to reconnect depends on the old session's state.
							bool bConnected = this.kdpsession.IsConnected();
							PXLCommResult commresult = new PXLCommResult();
							this.kdpsession.Shutdown( ref commresult );

							this.kdpsession = null;
							CreateKDPSession(false);

							if( bConnected || this.m_bConnect == true )
							{
								// Connect reuses the commresult from Shutdown, so its outcome
								// overwrites what Shutdown reported; the setter ignores the
								// result.
								this.Connect( ref commresult );
							}
						}
						else
						{
							// A session that is not running is dropped, so the next Connect or
							// StartListen builds one with the new connection type.
							this.kdpsession = null;
						}
					}
					else
					{
						Logger.LogThisMessage( "Changing PXL connection properties", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_ERROR, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						this.kdpsession.KDPConnectionInfo = this.connectinfo;
					}
				}
			}
		}

		public Guid GUID
		{
			get
			{
				return this.pxlprimary_guid;
			}
		}

		/// <summary>
		/// Any exception, including the one raised when no session exists, yields false, so this
		/// can be asked at any time.
		/// </summary>
		public bool IsConnected()
		{
			try
			{
				return( this.kdpsession.IsConnected() );
			}
			catch
			{
				return false;
			}
		}
		#endregion

		#region CONNECTION METHODS
		public bool Connect( ref PXLCommResult commresult )
		{
			System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

			try
			{
				lock( this.mutexconnectinprogress )
				{
					// This early return leaves commresult untouched, whereas the later session
					// check sets Success.
					if( IsConnected() )		// PXLComm is already connected to the Primary PXL
					{
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " RETURNING TRUE; Already connected to Primary PXL", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						return true;
					}

					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " CONNECTING: now attempting connection", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// Set before the null check below, so a failed attempt still counts as
					// requested when the PrimaryConnectionInfo setter decides whether to
					// reconnect.
					this.m_bConnect = true;

					if( this.PrimaryConnectionInfo == null )
					{
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " ERROR: NULL PRIMARY PXL CONNECTIONINFO; ConnectionInfo is not properly initialized.", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_WARNING, ALBEDEXLogging.GalribexLoggers.LOGGER_DEFAULT );
						commresult.result = CommResult.ConnectionInfoNull;
						commresult.errormsg = "Initialization Error: Primary PXL connection information not properly initialized";
						return false;
					}

					if( this.kdpsession != null && this.kdpsession.IsConnected() )
					{
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " RETURNING TRUE. KDPSession is already connected to Primary PXL", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						commresult.result = CommResult.Success;
						return true;
					}

					if( this.kdpsession == null )
					{
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " calling CreateKDPSession()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						// Only a missing session is built here, with session logging on; an
						// existing session that is disconnected is reused as it is.
						this.CreateKDPSession( true );
					}

					if( this.kdpsession == null )
					{
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " ERROR: FAILED creating KDPSession object.", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_WARNING, ALBEDEXLogging.GalribexLoggers.LOGGER_DEFAULT );
						commresult.result = CommResult.KDPSessionError;
						commresult.errormsg = "KDP Session Initialization Error: Failed trying to create KDP Session";
						return false;
					}
            
					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " calling CreateKDPSessionEventHandlers()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// Runs on every Connect. CreateKDPSessionEventHandlers skips any session event
					// that already has a subscriber, so repeated calls do not add duplicate
					// handlers.
					this.CreateKDPSessionEventHandlers();


					// Copied again so that a path set after the session was built still reaches
					// the session.
					if( this.SaveKDPCommands )
					{
						this.kdpsession.TextfileToSaveKDPCommands = this.TextfileToSaveKDPCommands;
					}

					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " CONNECTING: calling KDPSession.Connect()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// On failure, the log below records whatever errormsg the session left in
					// commresult.
					bool bRet = this.kdpsession.Connect( ref commresult );
					if( bRet )
					{
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " CONNECTING: SUCCESSFULLY CONNECTED TO PRIMARY PXL", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_ERROR, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					} else {
						this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " CONNECTING: FAILED WITH ERROR MESSAGE = " + commresult.errormsg, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_WARNING, ALBEDEXLogging.GalribexLoggers.LOGGER_DEFAULT );
					}
					return bRet;
				}
			}
			catch( Exception ex )
			{
				// Errors reach the caller only through the return value and commresult: any
				// exception becomes DataCommError with the exception's message.
				this.Logger.HandleException( sf.GetMethod(), ex );
				commresult.errormsg = ex.Message;
				commresult.result = CommResult.DataCommError;
				return false;
			}
		}	// Connect()

		public bool Disconnect( ref PXLCommResult commresult )
		{
			System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

			try
			{
				lock( this.mutexconnectinprogress )
				{
					// Cleared first, so even a failed disconnect stops the PrimaryConnectionInfo
					// setter from reconnecting.
					this.m_bConnect = false;

					if( this.kdpsession == null )
					{
						commresult.result = CommResult.Disconnected;
						commresult.errormsg = "PXL.Disconnect(): Already disconnected from Primary PXL. KDPSession object is null.";
						// With no session this reports Disconnected but still returns true,
						// because there is nothing left to disconnect.
						return true;
					}

					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " calling KDPSession.Disconnect()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// The session object is kept after disconnecting, so a later Connect reuses
					// it; only Close and Dispose drop it.
					bool bRet = this.kdpsession.Disconnect( ref commresult );
					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " DISCONNECT() COMPLETED. Returning to caller.", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_ERROR, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );

					return bRet;
				}
			}
			catch( Exception ex )
			{
				// Unlike Connect, which logs through the logger directly, errors here go through
				// SessionHandleException and carry the PXL name when one is set.
				this.SessionHandleException( ex );
				commresult.errormsg = ex.Message;
				commresult.result = CommResult.DataCommError;
				return false;
			}
		}	// Disconnect()

		/// <summary>
		/// Subscribes each forwarding handler only when the matching session event has no
		/// subscriber at all, as the session's IsNull checks report it. Returns false if anything
		/// throws, for example when the session is null, and handlers attached before the throw
		/// stay attached.
		/// </summary>
		public bool CreateKDPSessionEventHandlers()
		{
			System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

			try
			{
				if( this.kdpsession.EventPXLProtocolPacketReceivedIsNull() )
				{
					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " ADDING KDPSESSION EVENT DELEGATES", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					this.kdpsession.PXLProtocolPacketReceived += new EventHandler< PXLPacketEventArgs >(kdpsession_PXLProtocolPacketReceived);
				}

				if( this.kdpsession.EventPXLTransactionEventReceivedIsNull() )
				{
					this.kdpsession.PXLTransactionEventReceived += new EventHandler< PXLPacketEventArgs >(kdpsession_PXLTransactionEventReceived);
				}

				if( this.kdpsession.EventCommPXLConnectedToPCIsNull() )
				{
					this.kdpsession.CommPXLConnectedToPC += new EventHandler< CommEventArgs >(kdpsession_CommPXLConnectedToPC);
				}

				if( this.kdpsession.EventCommPXLDisconnectedFromPCIsNull() )
				{
					this.kdpsession.CommPXLDisconnectedFromPC += new EventHandler< CommEventArgs >(kdpsession_CommPXLDisconnectedFromPC);
				}

				if( this.kdpsession.EventCommPCConnectedToPXLIsNull() )
				{
					this.kdpsession.CommPCConnectedToPXL += new EventHandler< CommEventArgs >(kdpsession_CommPCConnectedToPXL);
				}

				if( this.kdpsession.EventCommPCDisconnectedFromPXLIsNull() )
				{
					this.kdpsession.CommPCDisconnectedFromPXL += new EventHandler< CommEventArgs >(kdpsession_CommPCDisconnectedFromPXL);
				}

				if( this.kdpsession.EventCommLostIsNull() )
				{
					this.kdpsession.CommLost += new EventHandler< CommEventArgs >(kdpsession_CommLost);
				}

				if( this.kdpsession.EventCommErrorIsNull() )
				{
					this.kdpsession.CommError += new EventHandler< CommEventArgs >(kdpsession_CommError);
				}

				if( this.kdpsession.EventCommOpenErrorIsNull() )
				{
					this.kdpsession.CommOpenError += new EventHandler< CommEventArgs >(kdpsession_CommOpenError);
				}

				if( this.kdpsession.EventCommTimeoutIsNull() )
				{
					this.kdpsession.CommTimeout += new EventHandler< CommEventArgs >(kdpsession_CommTimeout);
				}

				if( this.kdpsession.EventCommReceiveDataErrorIsNull() )
				{
					this.kdpsession.CommReceiveDataError += new EventHandler< CommEventArgs >(kdpsession_CommReceiveDataError);
				}

				if( this.kdpsession.EventCommSendDataErrorIsNull() )
				{
					this.kdpsession.CommSendDataError += new EventHandler< CommEventArgs >(kdpsession_CommSendDataError);
				}

				if( this.kdpsession.EventPXLCommProgressMessageIsNull() )
				{
					this.kdpsession.PXLCommProgressMessage += new EventHandler< CommEventArgs >(kdpsession_PXLCommProgressMessage);
				}
				return true;
			}
			catch( Exception )
			{
				return false;
			}
		}

		/// <summary>
		/// Mirrors CreateKDPSessionEventHandlers by unsubscribing each forwarding handler when its
		/// session event has any subscriber. Removing with a newly built delegate works because
		/// delegates for the same method on the same target compare equal.
		/// </summary>
		public bool DeleteKDPSessionEventHandlers()
		{
			try
			{
				if( this.kdpsession.EventPXLProtocolPacketReceivedIsNull() == false )
				{
					this.kdpsession.PXLProtocolPacketReceived -= new EventHandler< PXLPacketEventArgs >(kdpsession_PXLProtocolPacketReceived);
				}

				if( this.kdpsession.EventPXLTransactionEventReceivedIsNull() == false )
				{
					this.kdpsession.PXLTransactionEventReceived -= new EventHandler< PXLPacketEventArgs >(kdpsession_PXLTransactionEventReceived);
				}

				if( this.kdpsession.EventCommPXLConnectedToPCIsNull() == false )
				{
					this.kdpsession.CommPXLConnectedToPC -= new EventHandler< CommEventArgs >(kdpsession_CommPXLConnectedToPC);
				}

				if( this.kdpsession.EventCommPXLDisconnectedFromPCIsNull() == false )
				{
					this.kdpsession.CommPXLDisconnectedFromPC -= new EventHandler< CommEventArgs >(kdpsession_CommPXLDisconnectedFromPC);
				}

				if( this.kdpsession.EventCommPCConnectedToPXLIsNull() == false )
				{
					this.kdpsession.CommPCConnectedToPXL -= new EventHandler< CommEventArgs >(kdpsession_CommPCConnectedToPXL);
				}

				if( this.kdpsession.EventCommPCDisconnectedFromPXLIsNull() == false )
				{
					this.kdpsession.CommPCDisconnectedFromPXL -= new EventHandler< CommEventArgs >(kdpsession_CommPCDisconnectedFromPXL);
				}

				if( this.kdpsession.EventCommLostIsNull() == false )
				{
					this.kdpsession.CommLost -= new EventHandler< CommEventArgs >(kdpsession_CommLost);
				}

				if( this.kdpsession.EventCommErrorIsNull() == false )
				{
					this.kdpsession.CommError -= new EventHandler< CommEventArgs >(kdpsession_CommError);
				}

				if( this.kdpsession.EventCommOpenErrorIsNull() == false )
				{
					this.kdpsession.CommOpenError -= new EventHandler< CommEventArgs >(kdpsession_CommOpenError);
				}

				if( this.kdpsession.EventCommTimeoutIsNull() == false )
				{
					this.kdpsession.CommTimeout -= new EventHandler< CommEventArgs >(kdpsession_CommTimeout);
				}

				if( this.kdpsession.EventCommReceiveDataErrorIsNull() == false )
				{
					this.kdpsession.CommReceiveDataError -= new EventHandler< CommEventArgs >(kdpsession_CommReceiveDataError);
				}

				if( this.kdpsession.EventCommSendDataErrorIsNull() == false )
				{
					this.kdpsession.CommSendDataError -= new EventHandler< CommEventArgs >(kdpsession_CommSendDataError);
				}

				if( this.kdpsession.EventPXLCommProgressMessageIsNull() == false )
				{
					this.kdpsession.PXLCommProgressMessage -= new EventHandler< CommEventArgs >(kdpsession_PXLCommProgressMessage);
				}

				return true;
			}
			catch( Exception )
			{
				return false;
			}
		}

		/// <summary>
		/// A call made while another StartListen is running returns false without setting
		/// commresult. The finally block clears the in-progress flag on every path of the call that
		/// set it, including the early returns.
		/// </summary>
		public bool StartListen( ref PXLCommResult commresult )
		{
			bool bListenSet = false;
			try
			{
				lock( this.mutexlisteninprogress )
				{
					// WaitOne(0) does not block; it only reports whether the flag is set. Testing
					// and setting under one lock means two callers cannot both see the flag clear.
					if( this.listeninprogress.WaitOne( 0 ) == true )
					{
						return false;
					}
					this.listeninprogress.Set();
					bListenSet = true;
				}

				if( this.PrimaryConnectionInfo == null )
				{
					commresult.result = CommResult.ConnectionInfoNull;
					commresult.errormsg = "Initialization Error: Primary PXL connection information not properly initialized";
					return false;
				}

				if( this.kdpsession == null )
				{
					// A missing session, for example after Close, is rebuilt with session logging
					// on before listening starts.
					this.CreateKDPSession(true);
				}

				if( this.kdpsession == null )
				{
					commresult.result = CommResult.KDPSessionError;
					commresult.errormsg = "KDP Session Initialization Error: Failed trying to create KDP Session";
					return false;
				}

				// Handlers are attached before listening starts, so packets the session receives
				// once it listens are forwarded.
				this.CreateKDPSessionEventHandlers();
				// The finally block clears the flag as soon as this call returns, so the flag
				// covers only the length of this call.
				return this.kdpsession.StartListen( ref commresult );
			}
			catch( Exception ex )
			{
				this.SessionHandleException(ex);

				commresult.errormsg = ex.Message;
				commresult.result = CommResult.DataCommError;
				return false;
			}
			finally
			{
				if( bListenSet )
				{
					this.listeninprogress.Reset();
				}
			}
		}

		public bool StopListen( ref PXLCommResult commresult )
		{
			bool bStopListenSet = false;
			try
			{
				lock( this.mutexstoplisteninprogress )
				{
					if( this.stoplisteninprogress.WaitOne( 0 ) == true )
					{
						return false;
					}
					this.stoplisteninprogress.Set();
					bStopListenSet = true;
				}

				if( this.PrimaryConnectionInfo == null )
				{
					commresult.result = CommResult.ConnectionInfoNull;
					commresult.errormsg = "Initialization Error: Primary PXL connection information not properly initialized";
					return false;
				}

				if( this.kdpsession == null )
				{
					// With no session there is nothing to stop, so this returns true and leaves
					// commresult as it was.
					return true;
				}

				return this.kdpsession.StopListen( ref commresult );
			}
			catch( Exception ex )
			{
				this.SessionHandleException(ex);

				commresult.errormsg = ex.Message;
				commresult.result = CommResult.DataCommError;
				return false;
			}
			finally
			{
				if( bStopListenSet )
				{
					this.stoplisteninprogress.Reset();
				}
			}
		}

		/// <summary>
		/// Shuts the session down, removes the forwarding handlers and drops the session, all under
		/// the connect lock so that it cannot overlap Connect or Disconnect. Every exception is
		/// swallowed; when the session is already null, the first call on it throws, the catch ends
		/// the call and nothing changes.
		/// </summary>
		public void Close()
		{
			System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

			try
			{
				lock( this.mutexconnectinprogress )
				{
					// SHUT DOWN THE KDP SESSION
					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " Calling KDPSession.Shutdown()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					PXLCommResult commresult = new PXLCommResult();
					// Shutdown runs before the handlers are removed, so events the session raises
					// while shutting down can still reach this object's subscribers.
					this.kdpsession.Shutdown( ref commresult );

					// REMOVE EVENT HANDLERS
					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " Calling DeleteKDPSessionEventHandlers()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					this.DeleteKDPSessionEventHandlers();

					this.Logger.LogThisMessageWithThreshold( this.LoggingThreshold, sf.GetMethod().ToString() + " Close() COMPLETED. Setting KDPSession = NULL", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					this.kdpsession = null;
				}	//	lock( this.mutexconnectinprogress )
			}
			catch
			{
			}
		}
		#endregion

		#region COMMUNICATION METHODS
		public bool Send( byte[] command, byte channel, ref PXLCommResult commresult )
		{
			lock( this.mutexsendinprogress )
			{
				try
				{
					// A missing or disconnected session fails fast with Disconnected and no
					// errormsg, and nothing is sent.
					if( this.kdpsession == null || !this.kdpsession.IsConnected() )
					{
						commresult.result = CommResult.Disconnected;
						return false;
					}

					// Returns once the session handles the command; no reply is awaited, and
					// unlike SendAndWait this does not touch evtGotResponse.
					return this.kdpsession.Send( command, channel, ref commresult );
				}
				catch( Exception ex )
				{
                    this.SessionHandleException(ex);

					commresult.errormsg = ex.Message;
					commresult.result = CommResult.DataCommError;
					return false;
				}
			}
		}

		public bool SendAndWait( byte[] command, byte channel, int responsetimeoutmilliseconds, ref PXLCommResult commresult )
		{
			// This mutex prevents two SendAndWaits occurring in succession without the first one being fully processed by the underlying
			// KDPSession object
			lock( this.mutexsendandwaitinprogress )
			{
				try
				{
					// CHECK IF CONNECTION IS UP
					if( this.kdpsession == null || !this.kdpsession.IsConnected() )
					{
						commresult.result = CommResult.Disconnected;
						return false;
					}

					// RESET RESPONSE SIGNAL
					this.evtGotResponse.Reset();

					// LOG KDP COMMANDS BEING SENT, FOR KDP COMMAND STARTUP DEBUGGING
					string cmdmsg = KDPUtilities.GetHexString( command, command.Length );

					// SEND COMMAND
					this.Logger.LogThisMessage( "PXL.SendAndWait(): CALLING KDPSession.SendAndWait() for command = " + cmdmsg, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// Success needs two steps: this call must return true, and then a protocol
					// packet must arrive within the timeout. Because the event was reset just
					// before, a packet left over from an earlier command cannot satisfy the wait,
					// but a packet that arrives during this call can.
					if( !this.kdpsession.SendAndWait( command, channel, ref commresult ) )
					{
						this.Logger.LogThisMessage( "KDPSession.SendAndWait() FAILED for command = " + cmdmsg + " with message = " + commresult.errormsg, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						return false;
					}

					// WAIT FOR RESPONSE
					this.Logger.LogThisMessage( "PXL.SendAndWait() WAITING for PRIMARY PXL RESPONSE to command = " + cmdmsg, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// The wait starts only after the session's SendAndWait returns, so the timeout
					// does not include the send; for example, 2000 waits up to two more seconds,
					// and WaitOne treats -1 as waiting forever. The event is set only while
					// something subscribes to PXLProtocolPacketReceived, so with no subscriber
					// every call ends in DataCommTimeout.
					if( this.evtGotResponse.WaitOne( responsetimeoutmilliseconds ) != true )
					{
						this.Logger.LogThisMessage( "PXL.SendAndWait() TIMED OUT WAITING for PRIMARY PXL RESPONSE to command = " + cmdmsg, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_ERROR, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
						// errormsg is left as it was; only the result code marks the timeout.
						commresult.result = CommResult.DataCommTimeout;
						return false;
					}

					// GOT RESPONSE
					this.Logger.LogThisMessage( "PXL.SendAndWait() RECEIVED PRIMARY PXL RESPONSE for command = " + cmdmsg, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );
					// The reply itself is not returned here; callers receive it through
					// PXLProtocolPacketReceived.
					return true;
				}
				catch( Exception ex )
				{
					this.SessionHandleException(ex);

					commresult.errormsg = ex.Message;
					commresult.result = CommResult.DataCommError;
					return false;
				}
			} // lock( this.mutexsendandwaitinprogress )
		}
		#endregion

		#region KDP SESSION EVENT HANDLERS
		/// <summary>
		/// This is the only place evtGotResponse is set. It is set inside the subscriber check and
		/// before the subscribers run, so a waiting SendAndWait can wake while the packet is still
		/// being delivered.
		/// </summary>
		private void kdpsession_PXLProtocolPacketReceived( object sender, PXLPacketEventArgs e )
		{
			if( PXLProtocolPacketReceived != null )
			{
				string str = KDPUtilities.GetHexString( e.packetbuffer, e.packetbuffer.Length );
				this.Logger.LogThisMessage( "PXLComm.PXL: PXL PROTOCOL PACKET Received = " + str, ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM );

				// NOTIFY SENDANDWAIT THAT A RESPONSE WAS RECEIVED
				this.evtGotResponse.Set();

				// The session's packet buffer is passed on as it is, tagged with this instance's
				// GUID so subscribers to several PXLPrimary objects can tell them apart.
				PXLProtocolPacketReceived( this, new PXLMasterPacketEventArgs( this.pxlprimary_guid, e.packetbuffer ) );
			}
		}	// kdpsession_PXLProtocolPacketReceived()

		private void kdpsession_PXLTransactionEventReceived( object sender, PXLPacketEventArgs e )
		{
			if( PXLTransactionEventReceived != null )
			{
				// Transaction events are only forwarded; they never release a pending SendAndWait.
				PXLTransactionEventReceived( this, new PXLMasterPacketEventArgs( this.pxlprimary_guid, e.packetbuffer ) );
			}
		}	// kdpsession_PXLTransactionEventReceived()

		private void kdpsession_CommPXLConnectedToPC( object sender, CommEventArgs e )
		{
			if( PXLConnectedToPCEventReceived != null )
			{
				PXLConnectedToPCEventReceived( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommPXLConnectedToPC()

		private void kdpsession_CommPXLDisconnectedFromPC( object sender, CommEventArgs e )
		{
			if( PXLDisconnectedFromPCEventReceived != null )
			{
				PXLDisconnectedFromPCEventReceived( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommPXLDisconnectedFromPC()

		private void kdpsession_CommPCConnectedToPXL( object sender, CommEventArgs e )
		{
			if( PCConnectedToPXLEventReceived != null )
			{
				PCConnectedToPXLEventReceived( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}

		private void kdpsession_CommPCDisconnectedFromPXL( object sender, CommEventArgs e )
		{
			if( PCDisconnectedFromPXLEventReceived != null )
			{
				PCDisconnectedFromPXLEventReceived( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommPCDisconnectedFromPXL()

		private void kdpsession_CommLost( object sender, CommEventArgs e )
		{
			if( PXLCommLostEvent != null )
			{
				// Like the other comm handlers, this passes the session's message text through
				// unchanged; nothing here changes the connection state or m_bConnect.
				PXLCommLostEvent( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommLost()

		private void kdpsession_CommError( object sender, CommEventArgs e )
		{
			if( PXLCommErrorEvent != null )
			{
				PXLCommErrorEvent( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommError()

		private void kdpsession_CommOpenError( object sender, CommEventArgs e )
		{
			if( PXLCommOpenErrorEvent != null )
			{
				PXLCommOpenErrorEvent( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommOpenError()

		private void kdpsession_CommTimeout( object sender, CommEventArgs e )
		{
			if( PXLCommTimeoutEvent != null )
			{
				PXLCommTimeoutEvent( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommTimeout()

		private void kdpsession_CommReceiveDataError( object sender, CommEventArgs e )
		{
			if( PXLCommReceiveDataError != null )
			{
				PXLCommReceiveDataError( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommReceiveDataError()

		private void kdpsession_CommSendDataError( object sender, CommEventArgs e )
		{
			if( PXLCommSendDataError != null )
			{
				PXLCommSendDataError( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_CommSendDataError()

		private void kdpsession_PXLCommProgressMessage( object sender, CommEventArgs e )
		{
			if( PXLCommProgressMessage != null )
			{
				PXLCommProgressMessage( this, new PXLMasterCommEventArgs( this.pxlprimary_guid, e.message ) );
			}
		}	// kdpsession_PXLCommProgressMessage()

        // Logs the exception, adding the PXL name when one is set so that different PXL instances can be told apart
        public void SessionHandleException(Exception ex)
        {
            if (String.IsNullOrEmpty(this.connectinfo.PXLName))
            {
                Logger.HandleException(this, ex);
            }
            else
            {
                Logger.HandleExceptionWithName(this.connectinfo.PXLName, this, ex);
            }
        }
		#endregion

        public void Dispose()
        {
            System.Diagnostics.StackFrame sf = new System.Diagnostics.StackFrame();

            // && binds tighter than ||, so this reads as IsConnected() or (a session exists and is
            // connected), and both sides ask the same session.
            if (this.IsConnected() || (this.kdpsession != null) && this.kdpsession.IsConnected())
            {
                Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod().ToString() + " Calling PXL.Disconnect()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM);
                PXLCommResult commresult = new PXLCommResult();
                // Disconnect runs only for a connected session; Close below runs either way and
                // swallows the exception it meets if the session is already null.
                this.Disconnect(ref commresult);
            }
            Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod().ToString() + " Calling PXL.Close()", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM);
            this.Close();
            Logger.LogThisMessageWithThreshold(this.LoggingThreshold, sf.GetMethod().ToString() + " Dispose() COMPLETED. Setting KDPSession = NULL", ALBEDEXLogging._ALBEDEXLoggingLevel.THRESH_DEBUG, ALBEDEXLogging.GalribexLoggers.LOGGER_PXLCOMM);
            // Close already sets the field to null when it finishes; this also drops the session
            // when Close stopped early on an exception.
            if (this.kdpsession != null)
            {
                this.kdpsession = null;
            }
        }	// Dispose() 
	}
}

/*
 * Wraps a .NET SerialPort so it can carry the KDP link and, for dial-up connections, drive an
 * AT-command modem. OpenSerialPort subscribes the pin and error handlers and opens the port.
 * StartAsyncReadsCancellable then runs a thread-pool loop that reads BaseStream and hands each
 * chunk to Async_SerialPort_DataReceived. Depending on the KDPSession link flags, that handler
 * queues modem reply bytes in a shared list, passes KDP frames to the frame queue, or watches for
 * the answer byte that marks the link running. The modem methods write AT commands and poll that
 * list through ModemReadModemResponseString, while SendKDPFrame writes framed, escaped bytes
 * straight to BaseStream. A ManualResetEvent flags closing, and every close and dispose path sets
 * it before releasing the port.
 */
using System;
using System.IO.Ports;
using LanlaRen;
using System.Diagnostics;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using PXLComm;

namespace PXLComm
{
	/// <summary>
	/// Close is declared new, so a caller holding this object as a plain SerialPort runs the base
	/// Close and skips the stream close and the pause. Dispose(bool) is an override, so it runs
	/// whichever Dispose is called. The receive path needs MyKDPSession set, because the session's
	/// link flags decide where incoming bytes go.
	/// </summary>
	public class KDPSerialPort : SerialPort, IDisposable
	{
		// Properties
		public KDPSession MyKDPSession 
		{
			// The session is read on every received chunk, in the dial loop and in the pin-change
			// handler. Replacing it while reads are running changes which link flags route the
			// next bytes.
			get { return (m_KDPSession);}
			set { m_KDPSession = value;}
		}
		
		// Field variables
		private KDPSession m_KDPSession;		

		// Properties
		public System.Threading.CancellationTokenSource MyCancellationTokenSource 
		{
			// Holds the source created by StartAsyncReadsCancellable. CancelSerialPortAsyncReads
			// cancels and disposes whatever source is stored here, while the running loop keeps
			// the one it was given. Setting a different source from outside therefore detaches the
			// running loop from cancellation.
			get { return (m_cts);}
			set { m_cts = value; }
		}

		// Field variables
		private System.Threading.CancellationTokenSource m_cts;

		// Properties
		public LanlaRen.ALBEDEXLogging Logger
		{ 
			// The field starts as a fresh logger but the constructor replaces it with the caller's
			// logger, so all messages go to the logger the caller supplied.
			get{ return m_Logger; } 
		}
		
		// Fields
		private LanlaRen.ALBEDEXLogging m_Logger = new LanlaRen.ALBEDEXLogging();
		
		// Properties
		public LanlaRen.ALBEDEXLogging._ALBEDEXLoggingThresholds LoggingThreshold 
		{ 
			// Passed as the threshold to every LogThisMessageWithThreshold call and starts at
			// VERBOSE. Messages sent through plain LogThisMessage or LogException do not consult
			// it.
			get{ return m_enMessages; } 
			set {m_enMessages = value;} 
		}
		
		// Fields
		private LanlaRen.ALBEDEXLogging._ALBEDEXLoggingThresholds m_enMessages = ( LanlaRen.ALBEDEXLogging._ALBEDEXLoggingThresholds.VERBOSE );
		
		// Fields
		private System.Threading.ManualResetEvent signalclosing = new System.Threading.ManualResetEvent ( false );
		/// <summary>
		/// Guards signalclosing, which starts unsignalled. IsClosing, SetSignalClosing and
		/// ResetSignalClosing all take this lock.
		/// </summary>
		private object mutexsignalclosing = new object();
		/// <summary>
		/// Held for the whole of Async_SerialPort_DataReceived, and by ModemReadModemResponseString
		/// while it removes entries from KDPModemResponseList.
		/// </summary>
		private object mutexAsyncDataReceived = new object();		
		/// <summary>
		/// Two bytes cover the largest single write made here, an escape byte followed by its
		/// replacement. WriteByteRaw uses only index 0.
		/// </summary>
		private byte[] rawwritebuf = new byte[2];
		/// <summary>
		/// WriteByteEscaped calls WriteByteRaw for bytes that need no escape, so on that path it
		/// holds the escaped lock and then the raw lock, in that order.
		/// </summary>
		private object mutexwritebyteraw = new object();
		private object mutexwritebyteescaped = new object();
		
		// Fields
		private KDPQueue KDPFrameQueue;
		/// <summary>
		/// Both collections come from the caller through OpenSerialPort and are shared with other
		/// code. This class adds frames to the queue only through the parser, and it both adds to
		/// and drains the modem list.
		/// </summary>
		private List<byte[]> KDPModemResponseList;
		/// <summary>
		/// The delegates are kept so the same instances can be unsubscribed later. A null
		/// pinHandler also tells OpenSerialPort that nothing is subscribed yet.
		/// </summary>
		private SerialPinChangedEventHandler pinHandler;
		private SerialErrorReceivedEventHandler errorHandler;
		
		// Constructors/Destructors
		
		private KDPSerialPort()
		{

		}

		/// <summary>
		/// The base constructor fixes the port name and line settings but does not open the port.
		/// OpenSerialPort opens it later.
		/// </summary>
		public KDPSerialPort( KDPSession kdpsession, LanlaRen.ALBEDEXLogging logger, 
			string portName, int baudRate, Parity parity, int dataBits, StopBits stopBits ) : 
			base ( portName, baudRate, parity, dataBits, stopBits )
		{
			m_KDPSession = kdpsession;
		
			m_Logger = logger;

			// All constructors must initialize all signals

			ResetSignalClosing();
		}

		// ResetSignals()
		private void ResetSignals()
		{
			// Force KDP session terminated
			MyKDPSession.ResetKDPLinkRunning();

			// Before opening or closing a port, reset all signals
			signalclosing.Reset ();
		}

		// IsClosing
		// Check if serialport is being closed handler
		public bool IsClosing
		{
			get
			{
				lock ( mutexsignalclosing )
				{
					// WaitOne with a zero timeout tests the event without blocking. It returns
					// true from the moment SetSignalClosing runs until the next reset.
					return ( signalclosing.WaitOne ( 0 ) );
				}
			}
		}
		
		// ResetSignalClosing
		public void ResetSignalClosing()
		{
			lock ( mutexsignalclosing )
			{	
				// Lets System event handler threads know that a system event has been received
				signalclosing.Reset ();
			}
		}
		
		// SetSignalClosing
		public void SetSignalClosing()
		{
			lock ( mutexsignalclosing )
			{	
				// Lets System event handler threads know that a system event has been received
				signalclosing.Set ();
			}
		}
		
		// OpenPort
		private void Open()
		{
			// Clear shared signals
			ResetSignalClosing();
		
			Logger.LogThisMessageWithThreshold( LoggingThreshold, "Opening Serial Port", 
				LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
		
			// base.Open throws if the port cannot be opened. Nothing here catches that, so the
			// exception reaches OpenSerialPort, which reports it as CommResult.ExceptionThrown.
			base.Open();

			Logger.LogThisMessageWithThreshold( LoggingThreshold, "Serial Port has been opened", 
				LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL  );

			// Suppress any finalizer available so that no unmanaged resources will be freed
			try
			{
				// Stops the finalizer of the port's stream from running. Each close and dispose
				// path calls GC.ReRegisterForFinalize on the same stream to undo this. Any
				// exception here is swallowed, so this step never makes an opened port look
				// failed.
				GC.SuppressFinalize ( this.BaseStream );
			}
			catch ( Exception ex )
			{
				ex.ToString();
			}
		}
		
		// Dispose
		public new void Dispose()
		{
			// Goes to the overridden Dispose(bool) with disposing true, which also disposes the
			// component container when one exists.
			Dispose ( true );
		}
		
		// RemoveSerialPortEventHandlers
		public void RemoveSerialPortEventHandlers()
		{
			// Only unsubscribes. Unlike Close(sWho, sWhy), it leaves pinHandler and errorHandler
			// set, so a later OpenSerialPort will not subscribe them again.
			try 
			{
				Logger.LogThisMessage ( "RemoveSerialPortEventHandlers(): REMOVING SERIALPORT EVENTHANDLERS for SerialPort.PinChanged and SerialPort.ErrorReceived events", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				if ( pinHandler != null )
				{
					this.PinChanged -= pinHandler;
				}
				
				if ( errorHandler != null )
				{
					this.ErrorReceived -= errorHandler;
				}
			}
			catch ( Exception ex ) 
			{
				ex.ToString();
			}
		}

		// Close
		public void Close ( string sWho, string sWhy )
		{
			// The stack frame is used only to put the current method name into log text. The same
			// pattern appears in the methods below.
			StackFrame sf = new StackFrame();
			
			try 
			{ 
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": " + sWho + " is CLOSING Serial Port: " + sWhy,
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				// The closing flag is raised first, so anything polling IsClosing can stop before
				// the handlers and the port go away.
				SetSignalClosing();

				// Remove all event handlers so that
				// xRemoveSerialDataReceivedEventHandler = true handler will not being called as soon as base.Close() is called
				// in order to PREVENT DEADLOCK when trying to close and dispose basestream and serialport

				try 
				{	
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " Destroying event delegates",
													   LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					// The handlers are unsubscribed before the port closes, so pin and error
					// events raised during shutdown no longer reach this object.
					if ( pinHandler != null )
					{
						this.PinChanged -= pinHandler;
					}
					
					if ( errorHandler != null )
					{
						this.ErrorReceived -= errorHandler;
					}
				}
				catch ( Exception ex )
				{
					ex.ToString();
				}

				try 
				{
					// The parameterless Close below runs only for an open port. It closes the
					// stream, closes the port, then sleeps for two seconds.
					if ( IsOpen )
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " Calling KDPSerialPort.Close() to CLOSE STREAM and CLOSE SERIALPORT",	
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						Close();
					}
				}
				catch ( Exception ex )
				{
					ex.ToString();
				}

			}
			catch ( Exception ex ) 
			{
				ex.ToString();
			}
			finally
			{
				// The finally block always runs. Clearing the handler fields makes the next
				// OpenSerialPort subscribe again. ResetSignals clears the session's link-running
				// flag and the closing event, so IsClosing reads false once a close has finished.
				pinHandler = null;
				errorHandler = null;

				// Finally reset all port resources
				ResetSignals();
			}
			
		}	
		
		/// <summary>
		/// A heavier shutdown than Close. It closes the stream, closes the port, waits four
		/// seconds, disposes the container, and disposes the base port only if the port still
		/// reports open. Each step has its own catch, so one failure does not skip the rest; the
		/// outer catch logs anything else.
		/// </summary>
		public void CloseAndDispose()
		{			
			try
			{
				Logger.LogThisMessage ( "KDPSerialPort.CloseAndDispose(): CLOSING AND DISPOSING BASESTREAM AND SERIALPORT",	
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				SetSignalClosing ();
				
				// Close and destroy BaseStream

				if ( this.IsOpen )
				{
					Logger.LogThisMessage ( "KDPSerialPort.CloseAndDispose(): CLOSING SerialPort.BaseStream", LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL,
											LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_ALL_SERIAL_OPERATIONS );

					// The stream was not disposed properly
				
					GC.ReRegisterForFinalize ( this.BaseStream );
					
					// <exception cref="System.ObjectDisposedException">Method was called after the stream was closed.</exception>
					// <exception cref="System.NotSupportedException">Stream does not support reading.</exception>
				
					try
					{
						// Stream errors, such as a stream that is already closed, are swallowed
						// here so that base.Close still runs.
						this.BaseStream.Close();
					}
					catch ( Exception ex )
					{
						ex.ToString();
					}
				}

				Logger.LogThisMessage ( "KDPSerialPort.CloseAndDispose(): CLOSING .NET SerialPort",
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL,
										LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_ALL_SERIAL_OPERATIONS );
				try
				{
					// base.Close is called whether or not the stream step ran, including when the
					// port was already closed.
					base.Close();
				}
				catch ( Exception ex )
				{
					ex.ToString();
				}

				Logger.LogThisMessage ( "KDPSerialPort.CloseAndDispose(): SLEEPING 4 seconds", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, 
					LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_ALL_SERIAL_OPERATIONS );

				// Blocks the calling thread for 4000 ms before the container is disposed. A caller
				// on a UI or event thread stalls for that whole time.
				System.Threading.Thread.Sleep ( 4000 );
				
				Logger.LogThisMessage ( "KDPSerialPort.CloseAndDispose(): DISPOSING .NET SerialPort.Container",
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL,
										LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_ALL_SERIAL_OPERATIONS );
				try
				{
					// Container is null for a port that was never added to a container, and the
					// resulting exception is swallowed by this catch. Dispose(bool) tests for null
					// instead.
					this.Container.Dispose();
				}
				catch ( Exception ex )
				{
					ex.ToString();
				}

				// After base.Close, IsOpen is normally false, so base.Dispose is skipped. It runs
				// only if the port still reports open at this point.
				if ( this.IsOpen )
				{
					Logger.LogThisMessage ( "KDPSerialPort.CloseAndDispose(): DISPOSING .NET SerialPort",
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL,
											LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_ALL_SERIAL_OPERATIONS );

					// The stream was not disposed properly
				
					GC.ReRegisterForFinalize ( this.BaseStream );

					try
					{
						// <exception cref="System.ObjectDisposedException">Method was called after the stream was closed.</exception>
						// <exception cref="System.NotSupportedException">Stream does not support reading.</exception>
						base.Dispose ( true );
					}
					catch ( Exception ex )
					{
						ex.ToString();
					}
				}
			}
			catch ( Exception ex )
			{
				// Logged at error level to the debugging logger, unlike the informational step
				// messages above.
				Logger.LogThisMessage( "KDPSerialPort.CloseAndDispose() EXCEPTION = " + ex.ToString(), 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
			}
		}

		// Close
		new public void Close()
		{
			// Closes the stream and then the port in separate try blocks, logs each failure, and
			// always ends with a fixed two-second pause.
			StackFrame sf = new StackFrame();
			
			try 
			{ 
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, "CLOSING Serial Port",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				SetSignalClosing();
					
				// The stream was not disposed properly
				
				GC.ReRegisterForFinalize ( this.BaseStream );
				
				// <exception cref="System.ObjectDisposedException">Method was called after the stream was closed.</exception>
				// <exception cref="System.NotSupportedException">Stream does not support reading.</exception>
				
				if ( IsOpen )
				{
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " CLOSING STREAM for .NET SerialPort object",
														LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE,
														LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

					this.BaseStream.Close();

					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " CLOSED STREAM for .NET SerialPort object",
														LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE,
														LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				}
			}
			catch ( Exception ex )
			{
				// This catch is also reached when the port is already closed, because reading
				// BaseStream for ReRegisterForFinalize throws InvalidOperationException before
				// IsOpen is checked. The second try block still calls base.Close.
				Logger.LogException ( sf.GetMethod() + " System.IO.Stream.Close() threw exception!", ex.ToString() );
			}

			try
			{
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " CLOSING .NET SERIALPORT object",
													LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE,
													LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				// base.Close runs even if closing the stream failed, because the two steps sit in
				// separate try blocks.
				base.Close();
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " CLOSED .NET SERIALPORT object",
													LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE,
													LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			}
			catch ( Exception ex ) 
			{
				Logger.LogException ( sf.GetMethod() + " System.IO.Ports.SerialPort.Close() threw exception!", ex.ToString() );
			}

			Logger.LogThisMessageWithThreshold ( LoggingThreshold, 
				sf.GetMethod() + " SLEEPING 2 SECONDS since .NET does not guarantee immediate destruction of SerialPort resources",
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

			// The pause runs on every call, even when nothing was open. Close(sWho, sWhy) incurs
			// it only when IsOpen was true.
			System.Threading.Thread.Sleep(2000);
		}

		// Dispose
		protected override void Dispose ( bool disposing )
		{
			//Dispose() calls Dispose(true)
			//Dispose(true) executes on two different threads    
			//Dispose(bool disposing) executes in two distinct scenarios.
			
			//If disposing equals true, the method has been called directly
			//or indirectly by a user's code. Managed and unmanaged resources
			//can be disposed.

			// If disposing equals false, the method has been called by the 
			//runtime from inside the finalizer and you should not reference 
			//other objects. Only unmanaged resources can be disposed.
			
			StackFrame sf = new StackFrame();
			
			Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " Disposing of .NET SerialPort", 
				LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
			// The closing flag is set on both paths, whether this was called from user code or
			// from the finalizer.
			SetSignalClosing();
			
			//If disposing equals true, dispose all managed 
			//and unmanaged resources.			
			if ( disposing )
			{	
				//Dispose managed resources.
				if ( this.Container != null )
				{	
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " Calling System.IO.Ports.SerialPort.Container.Dispose()", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
					// Disposing a Container disposes every component registered in it, not only
					// this port.
					this.Container.Dispose();
				}
			}

			try
			{
				// Undoes the SuppressFinalize made in Open. On a port that is not open, BaseStream
				// throws and the catch swallows it, so disposal continues.
				GC.ReRegisterForFinalize ( this.BaseStream );
			}
			catch ( Exception ex )
			{
				ex.ToString();
			}
			
			//Release unmanaged resources. If disposing is false,
			//only the following code is executed
			Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " Calling System.IO.Ports.SerialPort.Dispose()", 
				LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

			// base.Dispose closes the port if it is still open and releases it. It runs for both
			// values of disposing.
			base.Dispose ( disposing );

			Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " .NET SerialPort has been DISPOSED",
				LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

			//Note that this is not thread safe.
			//Another thread could start disposing the object
			//after the managed resources are disposed,
			//but before the disposed flag is set to true.
			//If thread safety is necessary, it must be
			//implemented by the client.			
		}
		
		// OpenSerialPort
		public bool OpenSerialPort ( ConnectionInfo ci, KDPQueue framequeue, List<byte[]> modemresponselist, ref PXLCommResult commresult )
		{
			StackFrame sf = new StackFrame();

			try
			{
				// The queue and list are stored first so Async_SerialPort_DataReceived has
				// somewhere to put frames and modem replies once reads begin. Code page 1252 is
				// then set for Write(string), so each character of an AT command or phone number
				// goes out as one byte. Framed KDP bytes go to BaseStream and do not use the
				// encoding.
				this.KDPFrameQueue = framequeue;		
				this.KDPModemResponseList = modemresponselist;			

				// This is the standard char encoding that allows all possible bytes
				// to be translated to a string WITHOUT EXCEPTION
				this.Encoding = System.Text.Encoding.GetEncoding(1252);

				// Subscribe to all serial port events
				if ( pinHandler == null )
				{	
					// The null test makes subscription happen once per open cycle. Close(sWho,
					// sWhy) clears both fields; RemoveSerialPortEventHandlers does not.
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "(): Subscribe to all SerialPort events", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, 
						LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					// "obj.eventevent += new EventHandler (this, obj_Event)" calls pxlapp2.obj_Event() to handle events from class obj
					pinHandler = new SerialPinChangedEventHandler ( this.serialport_PinChanged );
					errorHandler = new SerialErrorReceivedEventHandler ( this.serialport_ErrorReceived );
				
					// SIGNIFICANT: Before attempting to register event handlers, must be running in an INDEPENDENT SERIAL RUN LOOP
					// Application message loop is NOT independent because it waits for USER INPUT
					this.PinChanged += pinHandler;
					// SerialPort raises PinChanged and ErrorReceived on a secondary thread, so
					// both handlers run off the caller's thread.
					this.ErrorReceived += errorHandler;
				}

				// we must open the pc modem serial connection BEFORE responding to the sacin char
				// there are RACE CONDITIONS in the PIC UART between TX and RX that WILL NOT WAIT FOR RECEIVED DATA (IGNORING THE PIC CONFIG.UARTOVERHEAD SETTING)
				// IF YOU SEND DATA BEFORE OPENING PC SERIAL PORT, NEED TO TEST OPEN PC SERIAL PORT 2X
				if ( !this.IsOpen )		
				{
					// Open is skipped when the port is already open, so a repeat call only
					// refreshes the collections and the encoding.
					Logger.LogThisMessageWithThreshold ( LoggingThreshold,  sf.GetMethod() + "(): opening serial port", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_WARNING, 
						LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

					// serial state: Delayed callbacks for ci.comport may occur!
					// In Visual Studio .NET, caught exception asserts but continues
					Open();						
				}
				
				// IsOpen is checked again instead of assuming Open worked. A port left closed
				// without an exception is still reported as SerialPortOpenFailed.
				if ( !this.IsOpen )
				{
					// serial state: CLOSED
					commresult.result = CommResult.SerialPortOpenFailed;
					commresult.errormsg = sf.GetMethod() + "() ERROR: unable to open serial port using COM port = " + ci.comport;
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, commresult.errormsg, 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );

					return( false );
				}
			}
			catch ( Exception ex ) 
			{
				// Any exception ends here, including one thrown by base.Open, and is reported as
				// ExceptionThrown with the exception's message.
				Logger.HandleException( sf.GetMethod() + "() exception: ", ex );

				commresult.result = CommResult.ExceptionThrown;
				commresult.errormsg = ex.Message;
				return( false );
			}

			return( true );			
		}

		/// <summary>
		/// Needs StartAsyncReadsCancellable to have run first; with no source stored, Cancel throws
		/// and the exception is only logged. The loop sees the request at its
		/// IsCancellationRequested checks and through the token passed to ReadAsync. After a
		/// three-second wait on the calling thread, the source is disposed.
		/// </summary>
		public void CancelSerialPortAsyncReads()
		{
			try
			{
				Logger.LogThisMessage ( "KDPSerialPort.CancelSerialPortAsyncReads(): CANCELLING SERIALPORT ASYNC READS by calling CancellationTokenSource.Cancel()", 
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				this.MyCancellationTokenSource.Cancel();
				
				Logger.LogThisMessage ( "KDPSerialPort.CancelSerialPortAsyncReads(): SLEEPING for 3 seconds",
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				System.Threading.Thread.Sleep ( 3000 );
				
				Logger.LogThisMessage ( "KDPSerialPort.CancelSerialPortAsyncReads(): DISPOSING CancellationTokenSource object",
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				this.MyCancellationTokenSource.Dispose();
			}
			catch ( Exception ex )
			{
				Logger.LogThisMessage( "KDPSerialPort.CancelSerialPortAsyncReads() EXCEPTION = " + ex.ToString(), 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
			}
		}

		/// <summary>
		/// QueueUserWorkItem passes a single state object, so the cancellation source travels to
		/// StartAsyncReadsThreadProc inside this holder.
		/// </summary>
		public class AsyncReadThreadProcParams
		{
			// m_cts
			public CancellationTokenSource m_cts;

			public AsyncReadThreadProcParams ( CancellationTokenSource cts )
			{
				m_cts = cts;
			}
		}

		//
		// StartAsyncReadsCancellable()
		//
		public void StartAsyncReadsCancellable()
		{
			try
			{
				// Each start creates a new source, so every loop has its own token. The property
				// then points at the newest source, and that is the one CancelSerialPortAsyncReads
				// cancels.
				this.MyCancellationTokenSource = new System.Threading.CancellationTokenSource();
				
				AsyncReadThreadProcParams arp = new AsyncReadThreadProcParams ( this.MyCancellationTokenSource );
				
				Logger.LogThisMessage ( "KDPSerialPort.StartAsyncReadsCancellable(): STARTING cancellable async reads on ThreadPool via StartAsyncReadsThreadProc()",
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// Returns as soon as the work item is queued. StartAsyncReadsThreadProc is async
				// void, so after each await the loop continues on whichever pool thread the read
				// completes on.
				System.Threading.ThreadPool.QueueUserWorkItem ( new WaitCallback(StartAsyncReadsThreadProc), arp );
			}
			catch ( Exception ex )
			{
				Logger.LogThisMessage( "KDPSerialPort.StartAsyncReadsCancellable() EXCEPTION = " + ex.ToString(), 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
			}
		}
		
		//
		// StartAsyncReadsThreadProc()
		//
		private async void StartAsyncReadsThreadProc ( object obj )
		{
			try
			{
				AsyncReadThreadProcParams arp = (AsyncReadThreadProcParams) obj;
				
				CancellationTokenSource cts = arp.m_cts;
				
				// The 4096-byte read buffer is allocated once and reused across reads and
				// restarts. For that reason each chunk is copied out before it is handed on.
				if ( this.asyncreadbuf == null )
				{
					this.asyncreadbuf = new byte[4096];
				}
				
				Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): SerialPort.IsOpen = " + this.IsOpen + "; CancellationTokenSource.IsCancellationRequested = " + cts.IsCancellationRequested, 
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				int readtimeoutmilliseconds = 250;

				Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): SETTING MANDATORY SerialPort.BaseStream.ReadTimeout = " + readtimeoutmilliseconds + " milliseconds",
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// ReadTimeout is set once per start. The next log line records whether the stream
				// reports CanTimeout.
				this.BaseStream.ReadTimeout = readtimeoutmilliseconds;
			
				Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): AFTER setting ReadTimeout, SerialPort.BaseStream.CanTimeout = " + this.BaseStream.CanTimeout, 
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): Entering WHILE LOOP to start async reads", 
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				// Cancellation is tested before each read and again after it. A cancel that
				// arrives during a read ends the loop without dispatching the bytes that read
				// returned.
				while ( !cts.IsCancellationRequested )
				{
					if ( cts.IsCancellationRequested )
					{
						Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): BEFORE BaseStream.ReadAsync() - CANCELLATION REQUESTED; EXITING WHILE LOOP",
												LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						break;
					}

					int count = 0;
					
					// AWAIT can only be used within Async method
					
					try
					{
						// ReadAsync returns at most 4096 bytes. A chunk may hold part of a frame
						// or several frames; reassembly is left to Async_SerialPort_DataReceived.
						Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): CALLING SerialPort.BaseStream.ReadAsync()",
												LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						// AWAIT operator suspends execution of ReadDataAsync() until async task is completed BEFORE following statements
						// while "not blocking" the caller's thread 

						count = await this.BaseStream.ReadAsync ( asyncreadbuf, 0, asyncreadbuf.Length, cts.Token );
						
						Logger.LogThisMessage ( "StartAsyncReadsThreadProc(): " + count + " bytes received by SerialPort.BaseStream.ReadAsync()",
												LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					}
					catch ( Exception ex )
					{
						Logger.LogThisMessage( "SerialPort.BaseStream.ReadAsync() THREW EXCEPTION = " + ex.ToString(), 
											   LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
						// Any exception from ReadAsync, whatever its cause, is logged and ends the
						// loop. Reading resumes only after another StartAsyncReadsCancellable.
						return;
					}
						
					// AFTER the instructed async operation returns to the caller, instruct async serial interface decoding Async_SerialPort_DataReceived subroutine
					// AFTER the instructed async operation fully completes and returns to the caller
				
					if ( cts.IsCancellationRequested )
					{					
						Logger.LogThisMessage ( "KDPSerialPort.StartAsyncReadsThreadProc() AFTER BaseStream.ReadAsync() - CANCELLATION REQUESTED; EXITING WHILE LOOP", 
												LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						break;
					}
					
					// Only the count bytes just read are copied, into a fresh array, so the
					// handler never sees stale bytes from an earlier, longer read. A count of 0
					// yields an empty array.
					byte[] bufactual = new byte[count];
		
					Buffer.BlockCopy ( asyncreadbuf, 0, bufactual, 0, count );

					// Called synchronously on the loop's thread, so the next ReadAsync does not
					// start until this chunk has been routed.
					Async_SerialPort_DataReceived ( bufactual );
				}
			
				Logger.LogThisMessage ( "KDPSerialPort.StartAsyncReadsThreadProc() EXITING SERIALPORT ASYNC READS THREADPROC", 
										LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

			}
			catch ( Exception ex )
			{
				Logger.LogThisMessage( "KDPSerialPort.StartAsyncReadsThreadProc() EXCEPTION = " + ex.ToString(), 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
			}
		}

		// 
		// ASYNCHRONOUS INCOMING DATA HANDLER 
		//
		public void Async_SerialPort_DataReceived ( byte[] asyncbuf )
		{
			StackFrame sf = new StackFrame();
			
			try 
			{ 
				// The whole handler runs under this lock, so ModemReadModemResponseString cannot
				// remove list entries while an entry is being added.
				lock ( mutexAsyncDataReceived )
				{
					// myreadbuf is created on first use and then kept. myreadbufoffset counts the
					// bytes in it that are still waiting to be routed.
					if ( myreadbuf == null )
					{
						myreadbuf = new byte[4096];
					}
					
					Logger.LogThisMessage ( "KDPSerialPort.Async_SerialPort_DataReceived(): RECEIVED " + asyncbuf.Length + " BYTES OF DATA",
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					// Dump bytes for debugging
					Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): CALLING DUMPBUFFER FOR ASYNCBUF", 
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

					DumpBuffer ( asyncbuf, asyncbuf.Length );
									
					Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): BEFORE COPY: MYREADBUFOFFSET = " + myreadbufoffset,
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					// Copy the async buf to our app's class-level permanent buffer
					for ( int i = 0; i < asyncbuf.Length; i++ )
					{				
						// When the 4096-byte buffer is full, the offset wraps to 0 and new bytes
						// overwrite old ones. Example: with 4090 bytes held and a 10-byte chunk,
						// six bytes fill indices 4090 to 4095, the offset hits 4096 and resets,
						// the last four land at 0 to 3, and the offset ends at 4.
						if ( myreadbufoffset < 0 || myreadbufoffset >= myreadbuf.Length )
						{
							// Buffer holds no complete frame; drop the unparsed bytes and keep collecting
							Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): READ BUFFER FULL; DISCARDING " + myreadbufoffset + " UNPARSED BYTES",
													LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
							
							myreadbufoffset = 0;
						}
						
						myreadbuf[myreadbufoffset] = asyncbuf[i];
						myreadbufoffset++;
					}
					
					Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): AFTER COPY: MYREADBUFOFFSET = " + myreadbufoffset,	
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					// Dump bytes for debugging
					Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): CALLING DUMPBUFFER FOR READBUF", 
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

					DumpBuffer ( myreadbuf, myreadbufoffset );

					// With the link neither initiating nor running, the bytes are treated as modem
					// output. For a SerialModem connection they become one list entry; for any
					// other connection type they are dropped. Either way the offset returns to 0,
					// so in this state each chunk is handled on its own.
					if ( !this.MyKDPSession.IsKDPLinkInitiating && !this.MyKDPSession.IsKDPLinkRunning )
					{
						if ( ConnectionType.SerialModem == this.MyKDPSession.KDPConnectionInfo.connectiontype )
						{
							// Add one modem response string to our modem response list
							
							// Allocate storage and copy data path #1
							
							byte[] mybuf = new byte[myreadbufoffset];
							
							// A fresh array is built per entry because myreadbuf is overwritten by
							// later chunks.
							for ( int i = 0; i < myreadbufoffset; ++i )
							{
								mybuf[i] = myreadbuf[i];
							}

							Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " ADDING HEX STRING = " + KDPUtilities.GetHexString( mybuf, mybuf.Length) + 
								" ASCII STRING = " + KDPUtilities.GetASCIIString( mybuf) + " TO KDPModemResponseList",
								LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
							// The same list is drained by ModemReadModemResponseString on another
							// thread. This add runs under mutexAsyncDataReceived, which the reader
							// also takes.
							if ( mybuf.Length > 0 )
							{
								// Skipping empty arrays keeps zero-byte reads out of the list.
								// This matters because ModemReadModemResponseString stops a
								// draining pass when it meets a null or empty entry.
								KDPModemResponseList.Add( mybuf );
							}
						}
						else
						{
							// serial interface is in some other mode
							
							Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " DISCARDING ALL RECEIVED BYTES = " + KDPUtilities.GetHexString( myreadbuf, myreadbufoffset ), 
								LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						}

						myreadbufoffset = 0;

						return;
					}

					// While the link runs, the parser takes the held bytes and sets the offset.
					// Bytes of an incomplete frame stay in myreadbuf, and the next chunk is
					// appended after them.
					if ( MyKDPSession.IsKDPLinkRunning )
					{
						Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): CALLING ParseBufferForKDPFrames(); MYREADBUFOFFSET = " + myreadbufoffset, 
											LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
						// This call may result in myreadbufoffset == 0 if KDP frame was found and completely copied to KDP queue
						
						KDPUtilities.ParseBufferForKDPFrames( ref myreadbuf, ref myreadbufoffset, KDPFrameQueue, Logger, this.LoggingThreshold );
					}
					else if ( DoScanForCharacter( KDPConstants.KDP_ANSWER_CHARACTER, myreadbuf, myreadbufoffset ) )
					{
						// 170 = KDP answer character
						Logger.LogThisMessage ( "Async_SerialPort_DataReceived(): GOT KDP_ANSWER_CHARACTER; SETTING MYREADBUFOFFSET = 0", LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG,
							LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						// Reached only while the link is initiating. Finding the answer byte
						// anywhere in the held bytes discards all of them, including any bytes
						// after it, and switches the session to running, so the next chunk is
						// parsed as frames. Without that byte, the bytes stay and keep
						// accumulating.
						myreadbufoffset = 0;
						
						MyKDPSession.SetKDPLinkRunning ();
					}
					
				}
				
				// WE WILL CONTINUE TO COLLECT CHARACTERS UNTIL WE HAVE A COMPLETE KDP PACKET OR A SYNTAX ERROR

			}
			catch ( Exception ex )
			{
				Logger.LogThisMessage( "KDPSerialPort.Async_SerialPort_DataReceived() EXCEPTION = " + ex.ToString(), 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
			}

		}

		// Fields
		private byte[] asyncreadbuf;
		/// <summary>
		/// The fill level of myreadbuf. It is read and written only under mutexAsyncDataReceived.
		/// </summary>
		private int myreadbufoffset;
		private byte[] myreadbuf;
		
		// 
		// Private Methods
		//

		private bool DoScanForCharacter ( byte bbyte, byte[] buf, int length )
		{
			// Scans buf from index 0 up to length, ignoring bytes beyond length. Example: looking
			// for 0x05 in {0x01, 0x05} with length 1 checks only index 0 and returns false. A
			// length past the array's end throws inside the loop, and the catch returns false.
			try
			{
				// Only the first length bytes hold data; a length of 0 is valid input and returns false.
				if ( length == 0 )
				{
					return( false );
				}
				
				for ( int i = 0; i < length; ++i )
				{
					if ( bbyte == buf[i] )
					{
						return ( true );
					}
				}

				return ( false );
			}
			catch ( Exception ex )
			{
				Logger.HandleException( "DoScanForCharacter()", ex );
				return ( false );
			}
		}
		
		private void DumpBuffer ( byte[] buf, int length )
		{
			try 
			{ 
		
				// The hex string is built before the logger decides whether to write it, so every
				// call pays for the conversion.
				string dump = KDPUtilities.GetHexString ( buf, length);
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, "DumpBuffer() dumping caller's buffer = " + dump, 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			}
			catch ( Exception ex ) 
			{
				Logger.HandleException( "DumpBuffer()", ex );

			}
		}
		
		//
		// KDP ACCESSOR METHODS
		//
	
		// Method to send a KDP frame, return success/failure result to caller
		public bool SendKDPFrame ( byte[] frame )
		{
			StackFrame sf = new StackFrame();
			
			// On the wire a frame is a raw framing byte, each frame byte passed through
			// WriteByteEscaped, then a raw framing byte. Example: a 3-byte frame with no byte
			// needing escape puts 5 bytes on the line; if one byte needs escaping, 6. Any failed
			// write returns false at once, and bytes already written stay sent.
			try 
			{ 
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() sending raw KDP_FRAMING_CHARACTER", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// KDP FRAMING CHARACTER (175) is the FIRST BYTE sent - not escaped
				if ( !WriteByteRaw ( 175 ) )
				{
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() ERROR: WriteByteRaw() failed", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
				
					return ( false ); 
				}
				
				// Dump the frame buffer and length for debugging
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() dumping escaped packet data + escaped CRC", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				DumpBuffer ( frame, frame.Length );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() sending escaped packet data + escaped CRC", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// KDP FRAMING CHARACTER IS INCLUDED IN THE RAW PACKET - escaped
				for ( int i = 0; i < frame.Length; ++i )
				{
					// Bytes go through WriteByteEscaped in frame order. Only the two framing bytes
					// outside this loop bypass escaping.
					if ( !WriteByteEscaped( (byte) frame[i] ) )
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() ERROR: WriteByteEscaped() failed", 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
				
						return ( false );
					}
				}
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() sending raw KDP_FRAMING_CHARACTER", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// KDP FRAMING CHARACTER (175) is the LAST BYTE sent - not escaped
				if ( !WriteByteRaw ( 175 ) )
				{
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() ERROR: WriteByteRaw() failed", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
				
					return ( false );
				}
			}
			catch ( Exception ex ) 
			{
				Logger.LogException( sf.GetMethod() + "() exception: " + ex.ToString(), ex.StackTrace );
				return ( false );
			}
			
			return ( true );
			
		}

		// KDP modem-only
		// checkmodempresence()
		// Returns TRUE/FALSE
		public bool ModemCheckModemPresence ( ref string errormsg )
		{
			StackFrame sf = new StackFrame();
			
			try
			{
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sleeping for " + 3000 + " milliseconds", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// A fixed three-second wait on the calling thread before the probe.
				System.Threading.Thread.Sleep ( 3000 );

				// Create and kick off the modem response string timer
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " starting modem response timer", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// The 15000 ms timer runs alongside ModemCommand, which gets the same 15000 ms
				// budget. The timer is examined only after ModemCommand returns true.
				TimerOneShot modemresponsetimer = new TimerOneShot( 15000 );

				// Instruct PC modem to send test char
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sending modem probe string " + "ATQ0", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// ModemCommand returns true only for a reply classed as OK, so any other reply, or
				// none, counts as no modem. errormsg is then overwritten with the probe message,
				// replacing whatever detail ModemCommand set.
				if ( !ModemCommand("ATQ0", 15000, ref errormsg) )
				{
					errormsg = "ERROR: unable to send modem probe string " + "ATQ0";
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " ERROR: " + errormsg, 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );

					return ( false );
				}
				
				// catch timeout
				if ( modemresponsetimer.IsExpired() )
				{
					errormsg = "ERROR: modem did not respond to modem probe string " + "ATQ0";
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " ERROR: " + errormsg, 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
					
					return( false );
				}
				
				// We're connected, kill the modem response string timer
				modemresponsetimer.KillTimer();
			}
			catch ( Exception ex )
			{
				Logger.LogException( sf.GetMethod() + " EXCEPTION = " + ex.ToString(), ex.StackTrace );
				
				errormsg = ex.ToString();

				return( false );
			}
			
			return ( true );
		}
		
		// ModemCommand
		private bool ModemCommand ( string modem_command, int iTimeoutMilliseconds, ref string errormsg )
		{
			StackFrame sf = new StackFrame();
			
			try
			{
				// Instruct PC modem to send command
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " writing command string = " + modem_command + " to serial port",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// The command text and its terminating carriage return are written as two separate
				// Write calls, both through the 1252 encoding set in OpenSerialPort.
				Write ( modem_command );
				Write ( "\r" );			
			
				// delay for specified value
				System.Threading.Thread.Sleep ( 500 );
				
				// After a fixed 500 ms pause, the reply is read from KDPModemResponseList, which
				// the receive handler fills. That needs reads to be running, the connection type
				// to be SerialModem, and the link to be neither initiating nor running; otherwise
				// modem bytes never reach the list.
				string response = "";
			
				// read modem response string
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " reading modem response string",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// Two end-of-string characters are required. If the list is still empty, the
				// reader returns true with an empty reply, which classifies as 0 below and fails
				// the command.
				if ( !ModemReadModemResponseString ( 2, iTimeoutMilliseconds, ref response, ref errormsg ) )
				{

					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": failure returned by ModemReadModemResponseString()" ,
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
					return( false );
				}

				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": received modem response string = " + response,
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				// parse for modem response string
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": calling ModemCheckModemResponseString() to parse received modem response string",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// Only codes 1 and 2 succeed, and every other value returns false. Example: the
				// echo ATQ0 followed by CR CR LF OK CR LF loses its final LF in the reader, then
				// the echo and the surrounding control and zero bytes here. That leaves OK, which
				// yields 1 and returns true.
				switch ( ModemCheckModemResponseString ( modem_command, response, ref errormsg ) )
				{
					// ERROR
					case 3:
					case 4:
	
					// CONNECT
					case 5:
					case 6:
					case 7:
					case 8:
					case 9:
					case 10:
					case 11:
					
					// BUSY, NO DIALTONE
					case 12:
					case 13:
					case 14:
					case 15:
						return( false );

					// TIMEOUT
					case 0:
					default:
						return( false );
						
					// OK
					case 1:
					case 2:
						return( true );
				} // switch
				
			}
			catch ( Exception ex ) 
			{ 
				Logger.LogException( sf.GetMethod() + " EXCEPTION = " + ex.ToString(), ex.StackTrace );
				errormsg = ex.ToString();

				return( false );
			}

		}

		// ModemReadModemResponseString
		private bool ModemReadModemResponseString ( int iEndOfStringChars, int iTimeoutMilliseconds, ref string response, ref string errormsg )
		{
			StackFrame sf = new StackFrame();
			
			// Drains KDPModemResponseList into one buffer, then decides from the number of CR and
			// LF bytes whether a whole reply has arrived. An empty list on entry returns true with
			// an empty reply, without waiting.
			try
			{
				// Return empty response string if no response string received

				if ( KDPModemResponseList.Count < 1 )
				{
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": modem response list empty; returning to caller",
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
					response = "";

					return ( true );
				}

				// Wait for all AT command response characters
				// Clear the buf
			
				int readbuflen = this.ReadBufferSize;
				
				// ReadBufferSize is used only to size the local collection buffer, with 256 as the
				// fallback for a non-positive value. Bytes beyond that size are dropped by the
				// copy loop's bound.
				if ( readbuflen <= 0 )
				{
					readbuflen = 256;
					this.ReadBufferSize = readbuflen;
				}
				
				byte[] readbuf = new byte[readbuflen];
				
				bool found_end_of_response_string = false;
				
				// DtrEnable reflects this port's own DTR setting, not an input line from the
				// modem. When it is false, the read fails with Modem disconnected.
				if ( !DtrEnable )
				{
					errormsg = "Modem disconnected";

					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": " + errormsg,
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
					return ( false );
				}
			
				int heapptr = 0;
				// Each pass drains what is queued, sleeps 500 ms, and charges that against the
				// timeout; a pass that finds the list empty breaks out early. Example: with 15000
				// ms and entries present only on the first pass, 14500 remain and the second pass
				// breaks. The read times out only if entries appear on all 30 passes.
				int iPausemillisec = 500;
				
				do
				{
					if ( this.KDPModemResponseList.Count <= 0 )
					{
						break;
					}

					// Taking the receive handler's lock keeps its Add and these RemoveAt calls
					// from interleaving on the list.
					lock ( mutexAsyncDataReceived )
					{
					// Entries are always taken from index 0, so bytes are gathered in arrival
					// order. A null or empty entry ends the pass, and heapptr stops growing once
					// readbuf is full.
					for ( int i = 0; i < this.KDPModemResponseList.Count; ++i )
					{
						byte[] mybuf = null;
						
						// get queue entry 0
					
						mybuf = KDPModemResponseList[0];
					
						KDPModemResponseList.RemoveAt ( 0 );
					
						if ( mybuf == null || mybuf.Length == 0 )
						{
							break;
						}
					
						for ( int j = 0; j < mybuf.Length && heapptr < readbuf.Length; ++j )
						{
							readbuf[heapptr] = mybuf[j];
							heapptr++;
						}
					}
					}
				
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": modem response queue empty; pausing " + iPausemillisec + " milliseconds", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
					System.Threading.Thread.Sleep( iPausemillisec );
				
					// Decrement remaining timeout by elapsed time in milliseconds
					
					iTimeoutMilliseconds -= (int) iPausemillisec;
				
				} while ( iTimeoutMilliseconds > 0 );

				string readbufhex = KDPUtilities.GetHexString ( readbuf, heapptr );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": dumping modem response bytes = " + readbufhex, 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				// Reaching zero means replies kept arriving for the whole budget. The bytes
				// collected are then discarded and the read fails.
				if ( iTimeoutMilliseconds <= 0 )
				{
					errormsg = "Timed out waiting for modem to respond to last AT command";
					
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": " + errormsg,
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
					return ( false );
				}
				
				// x NUMBER-OF-END-OF-STRING-CHARACTERS ARE REQUIRED FOR REMOTE MODEM OPERATION 
				// LITERALLY CAN HAVE (0x0d's DOUBLED) OR (0x0a's DOUBLED) OR (0x0d 0x0a IN TWO DIFFERENT ORDERS)
				
				int cr_count = 0;
				int lf_count = 0;
			
				// The whole buffer is counted, but bytes past heapptr are still zero from
				// allocation, so only received bytes add to the counts.
				for ( int i = 0; i < readbuflen; ++i )
				{
					if ( (int) '\r' == readbuf[i] )
					{
						cr_count++;
					}
					
					if ( (int) '\n' == readbuf[i] )
					{
						lf_count++;
					}
				}
				
				// MODEM REMOTE MODE SCENARIOS:
				// SCENARIO 1: "two \r" + (optional) "\r"
				if ( 2 == iEndOfStringChars )
				{
					// DOUBLING WORKS FOR ALL SCENARIOS (without or without proceeding \n\n, \r\n, \n\r)
					if ( cr_count >= 2 || lf_count >= 2 || ( cr_count >= 1 && lf_count >= 1 ) )
					{
						// With two required, any two CR or LF bytes anywhere qualify. Example: OK
						// CR LF gives one CR and one LF and passes; OK CR alone gives one CR and
						// fails.
						found_end_of_response_string = true;

						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": found 2 END-OF-STRING characters; done reading modem response strings",
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					}
				}
				else if ( 1 == iEndOfStringChars )
				{
					// DOUBLING WORKS FOR ALL SCENARIOS (without or without proceeding \n\n, \r\n, \n\r)
					if ( cr_count >= 1 || lf_count >= 1 )
					{
						// With one required, a single CR or LF anywhere is enough. Any
						// iEndOfStringChars value other than 1 or 2 never sets the flag, so the
						// read fails.
						found_end_of_response_string = true;

						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": found 1 END-OF-STRING character; done reading modem response strings",
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					}
				}
				
				if ( !found_end_of_response_string )
				{
					errormsg = "Incomplete modem response string; did not find required number of END-OF-STRING characters";

					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": " + errormsg,
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
					return ( false );
				}

				// Erase the last END-OF-STRING-CHAR(S) so that the returned string does not contain END-OF-STRING-CHARS (i.e., returns a "clean" string)
				for ( int i = readbuf.Length - 1; i >= 0; --i )
				{
					// Only the last CR or LF in the buffer becomes a zero byte, and earlier ones
					// stay. Example: O K CR LF becomes O K CR followed by zeros.
					if ( (int) '\r' == readbuf[i] || (int) '\n' == readbuf[i] )
					{
						readbuf[i] = 0;
						break;
					}
				}

				// The whole buffer is decoded, trailing zero bytes included, so the string is
				// readbuflen characters long. ModemCheckModemResponseString trims non-alphanumeric
				// characters from both ends before matching.
				response = System.Text.Encoding.ASCII.GetString ( readbuf );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": returning response string = " + response, 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				return ( true );
			}
			catch ( Exception ex ) 
			{
				Logger.LogException( sf.GetMethod() + " EXCEPTION = " + ex.ToString(), ex.StackTrace );
				errormsg = ex.ToString();

				return( false );
			}
			
		}
		
		// ModemCheckModemResponseString
		// Returns 1 = OK, 3 = ERROR, 5 = CONNECT, 12 = BUSY, 14 = NO DIALTONE, 16 = NO CARRIER, 18 = NO ANSWER, 0 = none of these
		private int ModemCheckModemResponseString ( string modem_command, string s, ref string errormsg )
		{
			StackFrame sf = new StackFrame();
			
			try
			{
				// The echo is removed only when the reply starts with the exact command text and
				// is longer than it. A null or empty command, as ModemDialModem passes, skips this
				// step. A null reply throws, and the catch returns 0.
				if ( modem_command != null && modem_command.Length > 0 )
				{
					if ( s.Length > modem_command.Length && s.Substring(0,modem_command.Length).Equals ( modem_command ) )
					{
						s = s.Remove ( 0, modem_command.Length );
					}
				}
				
				// Leading and trailing characters that are not letters or digits, including CR, LF
				// and zero bytes, are stripped so the prefix tests see the status word itself.
				while ( s.Length > 0 && !(Boolean) char.IsLetterOrDigit ( s[0] ) )
				{
					s = s.Remove( 0, 1 );
				}
				
				while ( s.Length > 0 && !(Boolean) char.IsLetterOrDigit ( s[s.Length-1] ) )
				{
					// Remove last character
					s = s.Remove( s.Length - 1, 1 );
				}

				// The checks run in this order and the first prefix match wins. Numeric codes are
				// matched as prefixes too, so any reply starting with 1, such as 10 or 12, is
				// classed as CONNECT (5), and one starting with 0 is classed as OK.
				if ( s.StartsWith ( "OK" ) || s.StartsWith ( "0" ) )
				{
					return( 1 );
				}
				else if ( s.StartsWith ( "ERROR" ) || s.StartsWith ( "4" ) )
				{
					return( 3 );
				}
				else if ( s.StartsWith ( "CONNECT" ) || s.StartsWith ( "1" ) ||
					s.StartsWith ( "5" ) || s.StartsWith ( "9" ) || 
					s.StartsWith ( "10" ) || s.StartsWith ( "11" ) || s.StartsWith ( "12" ) ) 
				{
					return( 5 ); 
				}
				else if ( s.StartsWith ( "BUSY" ) || s.StartsWith ( "7" ) )
				{ 
					return( 12 ); 
				}
				else if ( s.StartsWith ( "NO DIALTONE" ) || s.StartsWith ( "6" ) )
				{ 
					return( 14 ); 
				}
				else if ( s.StartsWith ( "NO CARRIER" ) || s.StartsWith ( "3" ) )
				{ 
					return( 16 ); 
				}
				else if ( s.StartsWith ( "NO ANSWER" ) || s.StartsWith ( "8" ) )
				{ 
					return( 18 ); 
				}
				else
				{
					// 0 means nothing matched, including an empty string left after trimming.
					return( 0 ); 
				}
				
			}
			catch ( Exception ex ) 
			{ 
				Logger.LogException( sf.GetMethod() + " EXCEPTION = " + ex.ToString(), ex.StackTrace );

				errormsg = ex.Message;

				return ( 0 );
			}

		}
		
		// KDP: modem only
		// modemsendmodeminitstrings()
		// Returns TRUE/FALSE
		public bool ModemSendModemInitStrings ( ref string errormsg )
		{
			StackFrame sf = new StackFrame();

			try	
			{	
				// Commands are sent in array order, and the first failure returns, so later
				// commands are not sent.
				string[] modeminitcommands = new string[] { "AT&F", "ATS0=2", "AT&Y0&W0" };
			  	
				for ( int i = 0; i < modeminitcommands.Length; i++ )
				{
					// DtrEnable is checked again before every command, not just once.
					if ( !DtrEnable )
					{
						// Modem disconnected
						errormsg = "ERROR: COM port is closed. Cannot send modem initialization strings.";
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );

						return ( false );
					}
					
					// Create and kick off the modem response string timer
					
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " starting modem command timer = " + 15000 + " milliseconds", 
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
					// A new 15000 ms timer for each command. As in ModemCheckModemPresence, expiry
					// is tested only after ModemCommand succeeds.
					TimerOneShot modemresponsetimer = new TimerOneShot( 15000 );
				
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sending standard modem init string = " + modeminitcommands[i],
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					if ( !ModemCommand( modeminitcommands[i], 15000, ref errormsg) )
					{
						// This overwrite replaces whatever detail ModemCommand or the reader left
						// in errormsg.
						errormsg = "ERROR: unable to send modem initialization string " + modeminitcommands[i];
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );

						return ( false );
					}
				
					// catch timeout
					if ( modemresponsetimer.IsExpired() )
					{
						errormsg = "ERROR: timeout occurred sending modem initialization string " + modeminitcommands[i];
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );
					
						return( false );
					}
				
					// We're connected, kill the modem response string timer

					modemresponsetimer.KillTimer();
				}
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " FINISHED SENDING ALL MODEM INITIALIZATION STRINGS",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

			}
			catch ( Exception ex ) 
			{
				Logger.LogException( sf.GetMethod() + " EXCEPTION = " + ex.ToString(), ex.StackTrace );
	
				errormsg = ex.Message;

				return (false);
			}

			return ( true );
		}
		
		// KDP: modem only
		// modemdialmodem()
		// Tries to connect to remote modem: both dialtone and remote carrier present
		// Dials specified phone number in KDP protocol structure
		// Waits for CONNECT modem response string
		// Returns TRUE/FALSE (connect/no connect)
		public bool ModemDialModem ( ref string errormsg )
		{
			StackFrame sf = new StackFrame();
			
			// Declared outside the try so the finally block can kill the timer on every exit,
			// including exceptions.
			TimerOneShot modemconnecttimer = null;
			
			try
			{
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sending ATDT to modem to get dial tone", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// The dial prefix, the number and the closing carriage return are three separate
				// writes that together form one command line.
				Write  ( "ATDT" );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " DIALING PHONE NUMBER = " + MyKDPSession.KDPConnectionInfo.pxlmodemphone + " ON COM PORT = " + MyKDPSession.KDPConnectionInfo.comport, 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sending phone number to modem = " + MyKDPSession.KDPConnectionInfo.pxlmodemphone + " to COM PORT = " + MyKDPSession.KDPConnectionInfo.comport,
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				// The number is sent exactly as stored in the session's connection info; nothing
				// here checks it.
				Write  ( MyKDPSession.KDPConnectionInfo.pxlmodemphone );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sending CARRIAGE RETURN to modem",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				Write  ( "\r" );
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " sleeping for 2 seconds",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
				System.Threading.Thread.Sleep ( 2000 );
				
				string response = "";

				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " reading and discarding modem response string (echo of phone number)",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				// Reads with one end-of-string character and ignores both the reply and the return
				// value. The effect is that bytes already queued, such as the echoed dial line,
				// are taken out of the list before the CONNECT wait.
				ModemReadModemResponseString ( 1, 15000, ref response, ref errormsg );
				
				// HEAR MYSELF TALKING: DONT NEED TO CHECK FOR DIALTONE
				// ModemCheckModemResponseString() or ModemCommand() may return BUSY, NUMBER BUSY, NO DIAL TONE etc
			
				// check for modem connect character
				// Starting around KDP_MODEM_RESPONSE_TIMEOUT_MILLISECONDS, Start timer to wait for connect 
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " setting modem connect timer to " + MyKDPSession.KDPConnectionInfo.ConnectTimeoutMilliseconds + " milliseconds",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// The length of the connect window comes from ConnectTimeoutMilliseconds in the
				// session's connection info.
				modemconnecttimer = new TimerOneShot( MyKDPSession.KDPConnectionInfo.ConnectTimeoutMilliseconds );

				do
				{
					// Any of these conditions ends the dial. The message names the first cause in
					// this order: DTR, CTS, DSR, session stopping, timer. CtsHolding and
					// DsrHolding read the live input lines.
					if ( !DtrEnable || !CtsHolding || !DsrHolding || this.MyKDPSession.KDPStopping || modemconnecttimer.IsExpired() )
					{
						// Modem is DISCONNECTED

						if ( !DtrEnable )
						{
							errormsg = "Modem connection DTR / Data Terminal Ready was dropped or disabled";
						}
						else if ( !CtsHolding )
						{
							errormsg = "Modem connection CTS / Clear To Send was dropped or disabled";
						}
						else if ( !DsrHolding )
						{
							errormsg = "Modem connection DSR / Data Set Ready was dropped or disabled";
						}
						else if ( MyKDPSession.KDPStopping )
						{
							errormsg = "Received KDP GOODBYE from remote Primary PXL";
						}
						else if ( modemconnecttimer.IsExpired() )
						{
							errormsg = "Timeout occurred while waiting for CONNECT response string from PC modem";
						}
						else
						{
							errormsg = "Unknown error occurred while waiting for modem to connect";
						}

						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

						modemconnecttimer.KillTimer();
					
						// UNSUCCESSFUL DIAL
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

						return ( false );
					}
				
					// Sleep between checks
					System.Threading.Thread.Sleep ( 1000 );
				
					// Each pass waits one second, then collects with two end-of-string characters
					// and a 15000 ms budget. That budget only matters while replies keep arriving.
					Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " reading modem response string",
						LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
					// ModemResponseString() will only return if FP responded or timeout
					ModemReadModemResponseString ( 2, 15000, ref response, ref errormsg );
					
					// Response string processing
				
					if ( response.Length > 0 )
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " scanning modem response string for \"CONNECT\"",
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_VERBOSE, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
						// null is passed as the command, so no echo is stripped. Codes 5 to 11
						// mean connected. 12 to 19 and 3 to 4 end the dial with a specific
						// message. 1 (OK), 0 and any other value have no case, so the loop keeps
						// polling until the timer expires.
						switch ( ModemCheckModemResponseString ( null, response, ref errormsg ) )
						{
								// Cases that result in CONNECT
							case 5:
							case 6:
							case 7:
							case 8:
							case 9:
							case 10:
							case 11:
							
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " MODEM CONNECTED; Got modem response string = " + response,
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
							
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING TRUE",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
							
								return( true );

								// Cases that result in FALSE
							case 12:
							case 13:
							
								errormsg = "Got BUSY response string from remote modem";

								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
							
								return( false );
							
							case 14:
							case 15:
							
								errormsg = "Got NO DIAL TONE modem response string";
							
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
								
								return( false );
							
							case 16:
							case 17:
							
								errormsg = "Got NO CARRIER modem response string";
							
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								return( false );
							
							case 18:
							case 19:
							
								errormsg = "Got NO ANSWER modem response string";
							
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								return( false );
							
							case 3:
							case 4:
							
								errormsg = "Got ERROR modem response string";
							
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

								return( false );
							
						} //end switch 
						
					} //end if (response.Length > 0)
					// Keep checking for the CONNECT string until timeout
					
				} while ( !modemconnecttimer.IsExpired() ); // while (loop for AT connect)
			
				// TIMEOUT LOOP CONDITIONAL
				errormsg = "Timeout occurred waiting for remote modem to answer.";
								
				// Reached when the loop's own timer test ends it after a pass that produced no
				// deciding reply.
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " " + errormsg,
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_DEBUGGING );

				Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + " RETURNING FALSE",
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

				return ( false );
			}	
			catch ( Exception ex ) 
			{
				Logger.LogException( sf.GetMethod() + " EXCEPTION = " + ex.ToString(), ex.StackTrace );

				errormsg = ex.ToString();

				return( false );
			}
			finally
			{
				if ( modemconnecttimer != null )
				{
					// KillTimer may already have run in the disconnect branch; the finally block
					// calls it again on every exit.
					modemconnecttimer.KillTimer();
				}
			}

		}
	
		// WriteByteRaw ()
		// Returns TRUE/FALSE
		public bool WriteByteRaw ( byte bbyte )
		{
			StackFrame sf = new StackFrame();
			
			lock ( mutexwritebyteraw )
			{
				try
				{ 
					// The byte is stored before the open check. The write goes straight to
					// BaseStream and bypasses the port's text encoding. A closed port returns
					// false without writing.
					rawwritebuf[0] = bbyte;
				
					if ( !IsOpen )
					{
						return ( false ); 
					}
				
					// Writes exactly one byte. Any exception from the stream is logged and
					// reported as false.
					BaseStream.Write ( rawwritebuf, 0, 1 );

					return ( true );
				}
				catch ( Exception ex )
				{ 
					Logger.LogException( sf.GetMethod() + " EXCEPTION THROWN = " + ex.ToString(), ex.StackTrace );

					return( false );
				}
			}
		}

		// KDP characters must be escaped when transmitted
		// WriteByteEscaped ()
		// Returns TRUE/FALSE
		public bool WriteByteEscaped ( byte bbyte )
		{
			StackFrame sf = new StackFrame();
			
			lock ( mutexwritebyteescaped )
			{	
				try
				{	
					// ESCAPE HANDLING PER KDP SPEC
					
					// If the character should be escaped,
					
					byte t = (byte) MyKDPSession.CharToEsc ( bbyte );
					
					// The session's CharToEsc decides escaping. If it returns a different byte t,
					// the escape byte and t go out together in one two-byte write; if it returns
					// the same byte, that byte goes out unchanged through WriteByteRaw.
					if ( t != bbyte )
					{
						// 174 = KDP escape character
						rawwritebuf[0] = 174;
						rawwritebuf[1] = (byte) t;
						
						// As in WriteByteRaw, a closed port returns false, here after rawwritebuf
						// has already been filled.
						if ( !IsOpen )
						{
							return ( false ); 
						}
					
						BaseStream.Write ( rawwritebuf, 0, 2 );
					}
					
					// else if the character Does not need to be escaped,
					else if ( !WriteByteRaw ( bbyte ) )
					{ 
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + "() ERROR: WriteByteRaw() failed",
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_LOGERR, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
				
						return ( false );
					}
					
					return ( true );
				}
				catch ( Exception ex )
				{ 
					Logger.LogException( sf.GetMethod() + " EXCEPTION THROWN = " + ex.ToString(), ex.StackTrace );

					return( false );
				}
			}
		} 
		
		// Handle port events ( called by event handler thread )
		
		//ISR ACTIONS:
		//(1) Called (a) when DCDChanged (b) when RingChanged (though no ISR spawned for CTS)
		//(2) repaint DCD indicator
		//(3) if FPState != CLOSED, updates state if loss of carrier detected

		public void serialport_PinChanged ( object sender, SerialPinChangedEventArgs e )
		{
			StackFrame sf = new StackFrame();
			
			try
			{
				// The handler is subscribed on this port, so sender is this object seen as a
				// SerialPort.
				var sp = (SerialPort) sender;	
				
				Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() event fired", 
					LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
			
				// Only CDChanged acts on the session. The other pin changes are logged with the
				// related line states and otherwise ignored.
				switch ( e.EventType )
				{									
					case SerialPinChange.Break:
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() BREAK event = " + e.EventType.ToString() + "; BreakState = " + sp.BreakState.ToString(),
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						break;
					}

					case SerialPinChange.CDChanged:
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() CDCHANGED event = " + e.EventType.ToString() + "; CDHolding = " + sp.CDHolding.ToString(),
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						if ( sp == null )
						{
							return;
						}
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged(): serialport.CDHolding = "+sp.CDHolding.ToString(),
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

						// Carrier changes drive the session only for SerialModem connections: CD
						// high marks the modem connected and CD low marks it disconnected. Other
						// connection types only log the event. m_KDPSession is the same object
						// MyKDPSession returns.
						if ( ConnectionType.SerialModem == this.m_KDPSession.KDPConnectionInfo.connectiontype )
						{
							// KDP carrier detect actions are only for dialup ports

							if ( sp.CDHolding )
							{
								// Carrier detect is true
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": CARRIER DETECT SIGNAL RECEIVED: PC modem is CONNECTED to remote modem", 
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
								// Notify terminal status bar and subsystem
								MyKDPSession.SetKDPModemConnected();
							}
							else
							{
								// Carrier detect is false
								Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": CARRIER DETECT SIGNAL LOST: PC modem is DISCONNECTED from remote modem",
									LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
					
								// Notify terminal status bar and subsystem
								MyKDPSession.SetKDPModemDisconnected();
							}
						}
						else
						{
							Logger.LogThisMessageWithThreshold ( LoggingThreshold, sf.GetMethod() + ": IGNORING SERIALPORT PINCHANGED EVENT SerialPinChange.CDChanged", 
								LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						}
						
						break;
					}

					case SerialPinChange.CtsChanged:
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() CTSCHANGED event = " + e.EventType.ToString() + "; CtsHolding = " + sp.CtsHolding.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() DtrEnable = " + sp.DtrEnable.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() RtsEnable = " + sp.RtsEnable.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

						break;
					}

					case SerialPinChange.DsrChanged:
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() DSRCHANGED event = " + e.EventType.ToString() + "; DsrHolding = " + sp.DsrHolding.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_INFORMATIONAL, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() DtrEnable = " + sp.DtrEnable.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() RtsEnable = " + sp.RtsEnable.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );

						break;
					}

					case SerialPinChange.Ring:
					{
						Logger.LogThisMessageWithThreshold ( LoggingThreshold, "serialport_PinChanged() RING event = " + e.EventType.ToString(), 
							LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
						break;
					}

				} // switch
			} // try
			catch ( Exception ex ) 
			{
				// Exceptions thrown inside the handler are handled here, so they do not escape
				// onto the event thread.
				Logger.HandleException( "serialport_PinChanged()", ex );
				
			} // catch
		}		
		
		// serialport_ErrorReceived() 
		// SerialError.Frame
		// SerialError.Input
		// SerialError.Overrun
		public void serialport_ErrorReceived ( object sender, SerialErrorReceivedEventArgs e )
		{
			// Line errors are only logged at debug level. They do not change the session or stop
			// reading.
			SerialPort sp = (SerialPort) sender;
			
			Logger.LogThisMessageWithThreshold ( LoggingThreshold, "ERROR: serialport_ErrorReceived() event fired = " + e.EventType.ToString(),
				LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel.DL_DEBUG, LanlaRen.ALBEDEXLogging.GalribexLoggers.GALRIBEX_LOG_SERIAL );
		}
	}
}

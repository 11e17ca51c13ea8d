/*
 * Runs a KDP link to one PXL over a serial line, a modem or TCP, either by calling out (Connect)
 * or by waiting to be called (StartListen). A reader, which is either the serial port object or
 * TcpReadThreadProc, puts parsed frames on m_FrameQueue. The single FrameThreadProc consumer
 * dispatches them through HandleFrame, which answers polls, stores acknowledgements for
 * SendAndWait and raises packet events. m_ConnectLock serializes opening, handshake, disconnect
 * and link loss, m_WriteLock keeps concurrent writers from interleaving on the wire, and
 * m_LinkRunning carries the handshake result from the reader to StartLink. The frame thread
 * outlives disconnects and ends only when Shutdown stops the queue.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Ports;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using LanlaRen;

namespace PXLComm
{
    /// <summary>
    /// The KDP protocol engine for one primary PXL. It owns the transport (KDPSerialPort for a
    /// direct or modem line, a TCP connection for ConnectionType.Tcpip), the queue that received
    /// frames go through (KDPQueue) and the list of acknowledgements waited for (KDPFrameList).
    ///
    /// Link start: the host sends KDP_INITIATE_CHARACTER until KDP_ANSWER_CHARACTER comes back.
    /// Frames: 0xAF, escaped body, 0xAF; body = control byte, payload, CRC-16 (KDPUtilities).
    /// Link frames (route 00) carry a link code: POLL is answered with POLLACK, GOODBYE ends the
    /// link. Application frames (route C0, channel in the low four bits) carry one application
    /// packet and are answered with the same control byte plus CHANNEL_ACK and no payload.
    /// Channel 0 packets raise PXLProtocolPacketReceived, channel 1 packets
    /// PXLTransactionEventReceived.
    /// </summary>
    public class KDPSession
    {
        #region Events

        /// <summary>
        /// Raised on the frame thread, one packet at a time, so a slow handler delays every later
        /// frame; if a handler throws, the exception is logged and reported as
        /// CommReceiveDataError.
        /// </summary>
        public event EventHandler<PXLPacketEventArgs> PXLProtocolPacketReceived;
        /// <summary>
        /// Raised for application packets whose channel bits equal CHANNEL_EVENT; a packet on any
        /// other channel goes to PXLProtocolPacketReceived.
        /// </summary>
        public event EventHandler<PXLPacketEventArgs> PXLTransactionEventReceived;
        /// <summary>
        /// Raised by CalledIn after a PXL that called in completes the handshake.
        /// </summary>
        public event EventHandler<CommEventArgs> CommPXLConnectedToPC;
        public event EventHandler<CommEventArgs> CommPXLDisconnectedFromPC;
        /// <summary>
        /// Raised by Connect, after the handshake has succeeded and polling has started.
        /// </summary>
        public event EventHandler<CommEventArgs> CommPCConnectedToPXL;
        public event EventHandler<CommEventArgs> CommPCDisconnectedFromPXL;
        /// <summary>
        /// Raised by LinkLost, and only when the session was connected before the loss.
        /// </summary>
        public event EventHandler<CommEventArgs> CommLost;
        public event EventHandler<CommEventArgs> CommError;
        /// <summary>
        /// Raised when a line cannot be opened, whether from Connect (OpenTransport, OpenFailed) or
        /// from StartListen (ListenFailed).
        /// </summary>
        public event EventHandler<CommEventArgs> CommOpenError;
        /// <summary>
        /// Raised when the handshake gets no answer (StartLink) and when SendAndWait runs out of
        /// retries.
        /// </summary>
        public event EventHandler<CommEventArgs> CommTimeout;
        public event EventHandler<CommEventArgs> CommReceiveDataError;
        public event EventHandler<CommEventArgs> CommSendDataError;
        public event EventHandler<CommEventArgs> PXLCommProgressMessage;

        /// <summary>
        /// Each of these methods reads its event field once and lets outside code check for
        /// subscribers, which the event keyword otherwise hides.
        /// </summary>
        public bool EventPXLProtocolPacketReceivedIsNull() { return PXLProtocolPacketReceived == null; }
        public bool EventPXLTransactionEventReceivedIsNull() { return PXLTransactionEventReceived == null; }
        public bool EventCommPXLConnectedToPCIsNull() { return CommPXLConnectedToPC == null; }
        public bool EventCommPXLDisconnectedFromPCIsNull() { return CommPXLDisconnectedFromPC == null; }
        public bool EventCommPCConnectedToPXLIsNull() { return CommPCConnectedToPXL == null; }
        public bool EventCommPCDisconnectedFromPXLIsNull() { return CommPCDisconnectedFromPXL == null; }
        public bool EventCommLostIsNull() { return CommLost == null; }
        public bool EventCommErrorIsNull() { return CommError == null; }
        public bool EventCommOpenErrorIsNull() { return CommOpenError == null; }
        public bool EventCommTimeoutIsNull() { return CommTimeout == null; }
        public bool EventCommReceiveDataErrorIsNull() { return CommReceiveDataError == null; }
        public bool EventCommSendDataErrorIsNull() { return CommSendDataError == null; }
        public bool EventPXLCommProgressMessageIsNull() { return PXLCommProgressMessage == null; }

        #endregion

        #region Fields

        /// <summary>
        /// Read afresh by Connect, StartListen and Describe. Replacing it through KDPConnectionInfo
        /// changes nothing on a line that is already open.
        /// </summary>
        private ConnectionInfo m_ConnectionInfo;
        private ALBEDEXLogging m_Logger = new ALBEDEXLogging();
        private ALBEDEXLogging._ALBEDEXLoggingThresholds m_LoggingThreshold = ALBEDEXLogging._ALBEDEXLoggingThresholds.enLogType1;

        private KDPSerialPort m_SerialPort;
        private TcpClient m_TcpClient;
        private NetworkStream m_TcpStream;
        private TcpListener m_TcpListener;
        /// <summary>
        /// Fed by the serial port or the TCP reader and drained only by FrameThreadProc.
        /// StartRunning creates it and Shutdown stops it.
        /// </summary>
        private readonly KDPQueue m_FrameQueue = new KDPQueue();
        /// <summary>
        /// HandleFrame adds acknowledgement frames here, and SendAndWait clears the list, searches
        /// it and removes the frames it finds.
        /// </summary>
        private readonly KDPFrameList m_AckFrames;
        /// <summary>
        /// Handed to the serial port when the port is opened.
        /// </summary>
        private readonly List<byte[]> m_ModemResponses = new List<byte[]>();

        /// <summary>
        /// Guards the connect, listen, disconnect, handshake and link-loss state changes. Monitor
        /// locks are reentrant, so StopListen can call Disconnect while holding it.
        /// </summary>
        private readonly object m_ConnectLock = new object();
        /// <summary>
        /// Writes come from callers of Send, from the frame thread's acknowledgements and from the
        /// poll timer. Holding this lock keeps one frame's bytes from being mixed with another's.
        /// </summary>
        private readonly object m_WriteLock = new object();
        /// <summary>
        /// Lets only one SendAndWait run at a time, because it clears and searches the shared
        /// acknowledgement list.
        /// </summary>
        private readonly object m_SendAndWaitLock = new object();
        /// <summary>
        /// Set when the answer character arrives (by TcpReadThreadProc here, or by any caller of
        /// SetKDPLinkRunning). CloseTransport, StartLink and LinkLost reset it, and StartLink waits
        /// on it.
        /// </summary>
        private readonly ManualResetEvent m_LinkRunning = new ManualResetEvent(false);
        /// <summary>
        /// Pulsed for each stored acknowledgement so that SendAndWait checks the list at once
        /// instead of waiting out its 50 ms sleep.
        /// </summary>
        private readonly AutoResetEvent m_AckArrived = new AutoResetEvent(false);
        /// <summary>
        /// True only inside StartLink. TcpReadThreadProc looks for the answer character only while
        /// it is set.
        /// </summary>
        private volatile bool m_LinkInitiating;
        private volatile bool m_Connected;
        private volatile bool m_Listening;
        private volatile bool m_Stopping;
        private volatile bool m_Running;
        private volatile bool m_ModemConnected;
        private Timer m_PollTimer;
        /// <summary>
        /// Incremented by every poll tick and set back to zero by every received frame. Interlocked
        /// is used because the timer thread and the frame thread both touch it.
        /// </summary>
        private int m_MissedPolls;

        #endregion

        /// <summary>
        /// Opens nothing; a line is opened only by Connect or StartListen.
        /// </summary>
        public KDPSession(ConnectionInfo ci)
        {
            m_ConnectionInfo = ci;
            m_AckFrames = new KDPFrameList(m_Logger);
        }

        #region Properties

        /// <summary>
        /// The setter swaps the object but leaves the current line as it is. A null value makes the
        /// next Connect or StartListen fail with ConnectionInfoNull.
        /// </summary>
        public ConnectionInfo KDPConnectionInfo
        {
            get { return m_ConnectionInfo; }
            set { m_ConnectionInfo = value; }
        }

        /// <summary>Set to a file name to have every application packet sent written to it.</summary>
        public string TextfileToSaveKDPCommands { get; set; }

        /// <summary>True from the first Connect or StartListen until Shutdown.</summary>
        public bool KDPRunning { get { return m_Running; } }

        /// <summary>True while a Disconnect or Shutdown is under way.</summary>
        public bool KDPStopping { get { return m_Stopping; } }

        public bool IsKDPLinkInitiating { get { return m_LinkInitiating; } }

        /// <summary>
        /// WaitOne(0) tests the event without blocking.
        /// </summary>
        public bool IsKDPLinkRunning { get { return m_LinkRunning.WaitOne(0); } }

        public void SetKDPLinkRunning() { m_LinkRunning.Set(); }

        public void ResetKDPLinkRunning() { m_LinkRunning.Reset(); }

        /// <summary>
        /// m_Connected is set only after the handshake, so this stays false throughout StartLink,
        /// even once the answer has set the link event.
        /// </summary>
        public bool IsConnected()
        {
            return m_Connected && IsKDPLinkRunning;
        }

        public int CharToEsc(byte b)
        {
            return KDPUtilities.CharToEsc(b);
        }

        #endregion

        /// <summary>
        /// The threshold is also passed to the acknowledgement list and to a port that is already
        /// open; a port created later gets it in OpenSerial.
        /// </summary>
        public void InitializeLogging(ALBEDEXLogging._ALBEDEXLoggingThresholds enLoggingThreshold,
            ALBEDEXLogging._ALBEDEXLoggingTypes enLoggingType, string szParentTracerXLogFile)
        {
            m_LoggingThreshold = enLoggingThreshold;
            m_Logger.InitializeLogging(enLoggingThreshold, enLoggingType, szParentTracerXLogFile, "PXL Gateway", "KDP Session", 20, 3);
            m_AckFrames.MessagesThreshold = enLoggingThreshold;
            if (m_SerialPort != null) m_SerialPort.LoggingThreshold = enLoggingThreshold;
        }

        #region Connect, listen, disconnect

        /// <summary>Opens the line to the PXL and starts the link.</summary>
        public bool Connect(ref PXLCommResult commresult)
        {
            // Serializes the whole connect with listening, disconnect and link loss, so a
            // handshake cannot overlap another one.
            lock (m_ConnectLock)
            {
                // An open link returns Success without touching errormsg.
                if (IsConnected())
                {
                    commresult.result = CommResult.Success;
                    return true;
                }
                if (m_ConnectionInfo == null)
                {
                    commresult.result = CommResult.ConnectionInfoNull;
                    commresult.errormsg = "KDPSession.Connect(): connection information is null";
                    return false;
                }
                // The frame thread starts before the line opens and keeps running if the connect
                // fails; only Shutdown stops it.
                StartRunning();
                Progress("Connecting to PXL " + Describe());
                // Short-circuits, so StartLink runs only on an opened line. Either failure closes
                // the line, but a serial port stays open while the session is listening (see
                // CloseTransport).
                if (!OpenTransport(ref commresult) || !StartLink(ref commresult))
                {
                    CloseTransport();
                    return false;
                }
                // Set only after the handshake, so Send, SendAndWait and the poll timer treat the
                // session as down until here.
                m_Connected = true;
                StartPolling();
                commresult.result = CommResult.Success;
                Raise(CommPCConnectedToPXL, "PC connected to PXL " + Describe());
                return true;
            }
        }

        /// <summary>
        /// Waits for the PXL to call in: on TCP by accepting a connection on the port that the
        /// connection information names, on a modem line by answering the call (the modem init
        /// strings set auto-answer); a direct line is taken as called in once opened. The link is
        /// then started from this side.
        /// </summary>
        public bool StartListen(ref PXLCommResult commresult)
        {
            // Takes the same lock as Connect, so listening and connecting cannot set up the line
            // at the same time.
            lock (m_ConnectLock)
            {
                if (m_ConnectionInfo == null)
                {
                    commresult.result = CommResult.ConnectionInfoNull;
                    commresult.errormsg = "KDPSession.StartListen(): connection information is null";
                    return false;
                }
                // Calling again while already listening or connected returns Success and changes
                // nothing.
                if (m_Listening || IsConnected())
                {
                    commresult.result = CommResult.Success;
                    return true;
                }
                StartRunning();
                // Set before the line opens: CloseTransport keeps the serial port open while this
                // is true, and AcceptThreadProc loops only while it is true.
                m_Listening = true;
                try
                {
                    switch (m_ConnectionInfo.connectiontype)
                    {
                        case ConnectionType.Tcpip:
                            IPAddress address;
                            // An empty or unparsable address makes the listener accept on every
                            // local address (IPAddress.Any).
                            if (!IPAddress.TryParse(m_ConnectionInfo.ipaddress, out address)) address = IPAddress.Any;
                            m_TcpListener = new TcpListener(address, m_ConnectionInfo.tcpport);
                            m_TcpListener.Start();
                            // The listener is passed as state, so the accept thread keeps using it
                            // after StopListen clears m_TcpListener, until Stop makes
                            // AcceptTcpClient throw.
                            new Thread(AcceptThreadProc) { IsBackground = true, Name = "KDP accept" }.Start(m_TcpListener);
                            break;
                        // The modem is prepared but not dialled. The handshake waits for
                        // SetKDPModemConnected to report the call.
                        case ConnectionType.SerialModem:
                            string err = "";
                            // Each step runs only if the one before it succeeded, and err holds
                            // the message of the step that failed.
                            if (!OpenSerial(ref commresult) || !m_SerialPort.ModemCheckModemPresence(ref err) ||
                                !m_SerialPort.ModemSendModemInitStrings(ref err))
                            {
                                return ListenFailed(ref commresult, err);
                            }
                            break;
                        default:
                            if (!OpenSerial(ref commresult)) return ListenFailed(ref commresult, commresult.errormsg);
                            // Queued to the thread pool because CalledIn takes m_ConnectLock,
                            // which this thread holds. The handshake therefore begins only once
                            // StartListen has returned and released the lock.
                            ThreadPool.QueueUserWorkItem(delegate { CalledIn(); });
                            break;
                    }
                }
                catch (Exception ex)
                {
                    // The code is set before ListenFailed runs, so ListenFailed keeps it instead
                    // of writing SerialPortOpenFailed.
                    commresult.result = CommResult.ExceptionThrown;
                    return ListenFailed(ref commresult, ex.Message);
                }
                Progress("Listening for PXL " + Describe());
                commresult.result = CommResult.Success;
                return true;
            }
        }

        /// <summary>
        /// Clears m_Listening first, so that the CloseTransport call below also closes the serial
        /// port. SerialPortOpenFailed becomes the result only when no earlier step has set a
        /// failure code.
        /// </summary>
        private bool ListenFailed(ref PXLCommResult commresult, string err)
        {
            m_Listening = false;
            if (commresult.result == CommResult.Success) commresult.result = CommResult.SerialPortOpenFailed;
            commresult.errormsg = err;
            CloseTransport();
            Raise(CommOpenError, err);
            return false;
        }

        /// <summary>
        /// Stopping the listener makes the accept thread's AcceptTcpClient throw, which ends that
        /// thread. Disconnect then ends any link.
        /// </summary>
        public bool StopListen(ref PXLCommResult commresult)
        {
            lock (m_ConnectLock)
            {
                if (!m_Listening)
                {
                    commresult.result = CommResult.Success;
                    return true;
                }
                m_Listening = false;
                if (m_TcpListener != null)
                {
                    m_TcpListener.Stop();
                    m_TcpListener = null;
                }
                bool result = Disconnect(ref commresult);
                // Called again after Disconnect so that a serial port kept open for listening is
                // closed, because m_Listening is now false.
                CloseTransport();
                return result;
            }
        }

        /// <summary>Says goodbye on the link and closes the line.</summary>
        public bool Disconnect(ref PXLCommResult commresult)
        {
            lock (m_ConnectLock)
            {
                // Another thread blocks on the lock until m_Stopping is false again. This branch
                // is reached only by a call on the same thread during the disconnect, for example
                // from a CommSendDataError handler raised by the goodbye write.
                if (m_Stopping)
                {
                    commresult.result = CommResult.KDPDisconnecting;
                    return false;
                }
                // A session that is not connected still gets its line closed, and the call counts
                // as done: it returns true with the code Disconnected.
                if (!m_Connected)
                {
                    CloseTransport();
                    commresult.result = CommResult.Disconnected;
                    commresult.errormsg = "KDPSession.Disconnect(): not connected";
                    return true;
                }
                m_Stopping = true;
                try
                {
                    // The goodbye goes out before the line closes. Its write result is not
                    // checked, so a failed write still ends in a disconnect.
                    SendLinkControl(KDPConstants.LC_GOODBYE);
                    m_Connected = false;
                    StopPolling();
                    CloseTransport();
                    commresult.result = CommResult.Success;
                }
                finally
                {
                    // Cleared even if closing throws, so later calls are not stuck on
                    // KDPDisconnecting.
                    m_Stopping = false;
                }
                // Raised after m_Stopping is cleared, while the lock is still held.
                Raise(CommPCDisconnectedFromPXL, "PC disconnected from PXL " + Describe());
                return true;
            }
        }

        /// <summary>Disconnects, stops listening and stops the session's frame thread.</summary>
        public bool Shutdown(ref PXLCommResult commresult)
        {
            // StopListen already disconnects, so the Disconnect after it normally finds no link
            // and just returns. The result codes of both calls are overwritten with Success below.
            StopListen(ref commresult);
            Disconnect(ref commresult);
            lock (m_ConnectLock)
            {
                if (m_Running)
                {
                    m_Running = false;
                    // Makes FrameThreadProc's Dequeue return the stop marker, which ends that
                    // thread. A later Connect or StartListen creates a new queue and a new thread
                    // through StartRunning.
                    m_FrameQueue.StopQueue();
                }
            }
            commresult.result = CommResult.Success;
            return true;
        }

        /// <summary>
        /// The handshake starts only for a session that is listening and not yet connected. It runs
        /// on a pool thread, where CalledIn takes m_ConnectLock itself.
        /// </summary>
        public void SetKDPModemConnected()
        {
            m_ModemConnected = true;
            if (m_Listening && !m_Connected) ThreadPool.QueueUserWorkItem(delegate { CalledIn(); });
        }

        /// <summary>
        /// LinkLost runs only when the state changes from connected to disconnected, so a repeated
        /// carrier-lost report does nothing.
        /// </summary>
        public void SetKDPModemDisconnected()
        {
            bool was = m_ModemConnected;
            m_ModemConnected = false;
            if (was) LinkLost("Modem carrier lost");
        }

        #endregion

        #region Send

        /// <summary>Sends one application packet on the channel without waiting for its acknowledgement.</summary>
        public bool Send(byte[] command, byte channel, ref PXLCommResult commresult)
        {
            // Takes no session lock; WriteFrame's own lock keeps the bytes whole. Any
            // acknowledgement that arrives later is put in m_AckFrames and left there until a
            // SendAndWait clears it.
            if (!IsConnected())
            {
                commresult.result = CommResult.Disconnected;
                commresult.errormsg = "KDPSession.Send(): not connected";
                return false;
            }
            // The packet is written to the command file before the frame is sent, so it is
            // recorded even if the write fails.
            SaveCommand(command, channel);
            if (!WriteFrame(ApplicationControl(channel), command))
            {
                commresult.result = CommResult.SendCommandError;
                commresult.errormsg = "KDPSession.Send(): the frame could not be written";
                Raise(CommSendDataError, commresult.errormsg);
                return false;
            }
            commresult.result = CommResult.Success;
            return true;
        }

        /// <summary>
        /// Sends one application packet and waits for the PXL to acknowledge it, sending it again
        /// up to KDP_CHANNEL_RETRIES times. The reply itself comes as an event.
        /// </summary>
        public bool SendAndWait(byte[] command, byte channel, ref PXLCommResult commresult)
        {
            lock (m_SendAndWaitLock)
            {
                if (!IsConnected())
                {
                    commresult.result = CommResult.Disconnected;
                    commresult.errormsg = "KDPSession.SendAndWait(): not connected";
                    return false;
                }
                // The expected acknowledgement carries the same route and channel plus
                // CHANNEL_ACK, so an acknowledgement for another channel does not end this wait.
                byte control = ApplicationControl(channel);
                byte ack = (byte)(control | KDPConstants.CHANNEL_ACK);
                // Drops acknowledgements left over from earlier Send calls so that none of them
                // can satisfy this wait.
                m_AckFrames.Clear();
                SaveCommand(command, channel);
                // Each attempt writes the same frame again and waits up to TIMEOUT_KDP_FAULT. The
                // loop also ends as soon as the link goes down, and the result then reports
                // Disconnected instead of a timeout.
                for (int attempt = 0; attempt < KDPConstants.KDP_CHANNEL_RETRIES && IsConnected(); attempt++)
                {
                    if (!WriteFrame(control, command))
                    {
                        commresult.result = CommResult.SendCommandError;
                        commresult.errormsg = "KDPSession.SendAndWait(): the frame could not be written";
                        Raise(CommSendDataError, commresult.errormsg);
                        return false;
                    }
                    var timer = new TimerOneShot(KDPConstants.TIMEOUT_KDP_FAULT);
                    while (!timer.IsExpired() && IsConnected())
                    {
                        byte[] frame = null;
                        // Matches the control byte at KDPFRAME_CONTROLBYTE_OFFSET against the
                        // expected acknowledgement, then removes the matching frame so the list
                        // does not keep growing.
                        if (m_AckFrames.GetFrame(ack, KDPConstants.KDPFRAME_CONTROLBYTE_OFFSET, ref frame))
                        {
                            m_AckFrames.Remove(frame);
                            commresult.result = CommResult.Success;
                            return true;
                        }
                        // Waits at most 50 ms, or less when HandleFrame pulses m_AckArrived, and
                        // then looks at the list again.
                        m_AckArrived.WaitOne(50);
                    }
                }
                commresult.result = IsConnected() ? CommResult.DataCommTimeout : CommResult.Disconnected;
                commresult.errormsg = "KDPSession.SendAndWait(): no acknowledgement from the PXL";
                Raise(CommTimeout, commresult.errormsg);
                return false;
            }
        }

        /// <summary>
        /// The channel is masked with CHANNEL_MASK before being ORed with the route bits, so a
        /// channel number wider than the mask ends up on a lower channel instead of changing the
        /// route.
        /// </summary>
        private static byte ApplicationControl(byte channel)
        {
            return (byte)(KDPConstants.ROUTE_APPLICATION | (channel & KDPConstants.CHANNEL_MASK));
        }

        /// <summary>
        /// Does nothing when no file name is set. A failure to write the file is logged and never
        /// reaches the caller of Send.
        /// </summary>
        private void SaveCommand(byte[] command, byte channel)
        {
            string file = TextfileToSaveKDPCommands;
            if (string.IsNullOrEmpty(file)) return;
            try
            {
                File.AppendAllText(file, string.Format("{0:yyyy-MM-dd HH:mm:ss.fff} channel {1}: {2}{3}",
                    DateTime.Now, channel, KDPUtilities.GetHexString(command, command.Length), Environment.NewLine));
            }
            catch (Exception ex)
            {
                m_Logger.HandleException(this, ex);
            }
        }

        #endregion

        #region Transport

        /// <summary>
        /// With PXLName "Door" and comport "COM1", this returns "Door (COM1)". With no name it
        /// returns just "COM1", or address:port for TCP.
        /// </summary>
        private string Describe()
        {
            var ci = m_ConnectionInfo;
            string where = ci.connectiontype == ConnectionType.Tcpip ? ci.ipaddress + ":" + ci.tcpport : ci.comport;
            return string.IsNullOrEmpty(ci.PXLName) ? where : ci.PXLName + " (" + where + ")";
        }

        /// <summary>
        /// Runs once per run: after Shutdown clears m_Running, the next call creates a new queue
        /// and a new frame thread.
        /// </summary>
        private void StartRunning()
        {
            if (m_Running) return;
            m_FrameQueue.CreateQueue(KDPConstants.KDP_MAX_RXBUF_SIZE, "KDP frames", m_Logger, m_LoggingThreshold);
            m_Running = true;
            new Thread(FrameThreadProc) { IsBackground = true, Name = "KDP frames" }.Start();
        }

        private bool OpenTransport(ref PXLCommResult commresult)
        {
            try
            {
                if (m_ConnectionInfo.connectiontype == ConnectionType.Tcpip)
                {
                    var client = new TcpClient();
                    IAsyncResult ar = client.BeginConnect(m_ConnectionInfo.ipaddress, m_ConnectionInfo.tcpport, null, null);
                    // Bounds the TCP connect by ConnectTimeoutMilliseconds, which falls back to
                    // the per-type default when it is zero. EndConnect rethrows a refused
                    // connection, and the catch below reports it as DataCommError.
                    if (!ar.AsyncWaitHandle.WaitOne(m_ConnectionInfo.ConnectTimeoutMilliseconds))
                    {
                        client.Close();
                        return OpenFailed(ref commresult, CommResult.DataCommTimeout, "timed out connecting to " + Describe());
                    }
                    client.EndConnect(ar);
                    AttachTcp(client);
                    return true;
                }

                // OpenSerial has already filled in commresult, so only the event is raised here.
                if (!OpenSerial(ref commresult))
                {
                    Raise(CommOpenError, commresult.errormsg);
                    return false;
                }
                if (m_ConnectionInfo.connectiontype == ConnectionType.SerialModem)
                {
                    string err = "";
                    // Presence check, init strings and dial run in order, and the first one that
                    // fails stops the rest.
                    if (!m_SerialPort.ModemCheckModemPresence(ref err) || !m_SerialPort.ModemSendModemInitStrings(ref err) ||
                        !m_SerialPort.ModemDialModem(ref err))
                    {
                        return OpenFailed(ref commresult, CommResult.DataCommError, err);
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                return OpenFailed(ref commresult, CommResult.DataCommError, "cannot open " + Describe() + ": " + ex.Message);
            }
        }

        private bool OpenFailed(ref PXLCommResult commresult, CommResult result, string msg)
        {
            commresult.result = result;
            commresult.errormsg = msg;
            Raise(CommOpenError, msg);
            return false;
        }

        private bool OpenSerial(ref PXLCommResult commresult)
        {
            // Reuses a port that was kept open for listening. A new port is always 9600 baud, 8
            // data bits, no parity and one stop bit on the configured COM port.
            if (m_SerialPort == null)
            {
                m_SerialPort = new KDPSerialPort(this, m_Logger, m_ConnectionInfo.comport, 9600, Parity.None, 8, StopBits.One);
                m_SerialPort.LoggingThreshold = m_LoggingThreshold;
            }
            // The port gets the shared frame queue and the modem response list, so the frames it
            // reads reach the same frame thread.
            if (!m_SerialPort.OpenSerialPort(m_ConnectionInfo, m_FrameQueue, m_ModemResponses, ref commresult)) return false;
            m_SerialPort.StartAsyncReadsCancellable();
            return true;
        }

        private void AttachTcp(TcpClient client)
        {
            // Turns off Nagle's algorithm, so single initiate characters and short poll frames go
            // out at once instead of waiting to be combined.
            client.NoDelay = true;
            m_TcpClient = client;
            m_TcpStream = client.GetStream();
            // Each reader thread gets its own stream as state. When that stream is no longer the
            // current one, the thread can tell it has been replaced and must not report a loss.
            new Thread(TcpReadThreadProc) { IsBackground = true, Name = "KDP TCP read" }.Start(m_TcpStream);
        }

        private void CloseTransport()
        {
            // Reset first, so that IsConnected turns false before the line goes away.
            ResetKDPLinkRunning();
            if (m_TcpClient != null)
            {
                m_TcpClient.Close();
                m_TcpClient = null;
                m_TcpStream = null;
            }
            // A serial port stays open while listening, so the line is ready for the next call.
            if (m_SerialPort != null && !m_Listening)
            {
                if (m_SerialPort.IsOpen) m_SerialPort.CancelSerialPortAsyncReads();
                m_SerialPort.CloseAndDispose();
                m_SerialPort = null;
            }
        }

        /// <summary>Sends the initiate character until the PXL answers (KDP_DIRECT_CONNECT_RETRIES tries).</summary>
        private bool StartLink(ref PXLCommResult commresult)
        {
            // Clears any earlier answer, so that only an answer to this handshake counts.
            ResetKDPLinkRunning();
            m_LinkInitiating = true;
            try
            {
                for (int i = 0; i < KDPConstants.KDP_DIRECT_CONNECT_RETRIES; i++)
                {
                    // A failed write stops the retries at once instead of waiting out every try.
                    if (!WriteRaw(KDPConstants.KDP_INITIATE_CHARACTER)) break;
                    if (m_LinkRunning.WaitOne(KDPConstants.TIMEOUT_READ_KDP_ANSWER_CHARACTER))
                    {
                        m_MissedPolls = 0;
                        return true;
                    }
                }
            }
            finally
            {
                m_LinkInitiating = false;
            }
            commresult.result = CommResult.LinkInitiateTimeout;
            commresult.errormsg = "The PXL did not answer the link initiate on " + Describe();
            Raise(CommTimeout, commresult.errormsg);
            return false;
        }

        /// <summary>The PXL called in while listening: start the link from this side.</summary>
        private void CalledIn()
        {
            var result = new PXLCommResult();
            lock (m_ConnectLock)
            {
                // Both the accept thread and modem or direct notifications can call this, so a
                // second call finds the session connected and returns.
                if (!m_Listening || m_Connected) return;
                if (!StartLink(ref result))
                {
                    // On failure only the TCP connection is dropped; the listener or the serial
                    // port stays ready for the next call.
                    if (m_TcpClient != null) { m_TcpClient.Close(); m_TcpClient = null; m_TcpStream = null; }
                    return;
                }
                m_Connected = true;
                StartPolling();
            }
            // Raised after the lock is released, so other threads are not held on m_ConnectLock
            // while handlers run.
            Raise(CommPXLConnectedToPC, "PXL connected to PC " + Describe());
        }

        private void AcceptThreadProc(object state)
        {
            var listener = (TcpListener)state;
            while (m_Listening)
            {
                TcpClient client;
                try
                {
                    // Throws once StopListen stops the listener, and that ends this thread.
                    client = listener.AcceptTcpClient();
                }
                catch (Exception)
                {
                    return;
                }
                // Only one link at a time: a connection that arrives while connected is closed at
                // once.
                if (m_Connected)
                {
                    client.Close();
                    continue;
                }
                AttachTcp(client);
                // Called on this thread, so the next accept waits until this handshake has
                // finished.
                CalledIn();
            }
        }

        private bool WriteRaw(byte b)
        {
            lock (m_WriteLock)
            {
                try
                {
                    // The TCP stream, when present, takes priority over the serial port. The
                    // method returns false when neither is open.
                    if (m_TcpStream != null)
                    {
                        m_TcpStream.Write(new[] { b }, 0, 1);
                        return true;
                    }
                    return m_SerialPort != null && m_SerialPort.WriteByteRaw(b);
                }
                catch (Exception ex)
                {
                    Raise(CommSendDataError, ex.Message);
                    return false;
                }
            }
        }

        private bool WriteFrame(byte control, byte[] payload)
        {
            // The body (control, payload, CRC) is built outside the lock to keep the lock short. A
            // null payload is passed for acknowledgements.
            byte[] body = KDPUtilities.BuildFrameBody(control, payload);
            lock (m_WriteLock)
            {
                try
                {
                    if (m_TcpStream != null)
                    {
                        // On TCP the frame is escaped here, while the serial path passes the
                        // unescaped body to SendKDPFrame.
                        byte[] wire = KDPUtilities.EscapeFrame(body);
                        m_TcpStream.Write(wire, 0, wire.Length);
                        return true;
                    }
                    return m_SerialPort != null && m_SerialPort.SendKDPFrame(body);
                }
                catch (Exception ex)
                {
                    Raise(CommSendDataError, ex.Message);
                    return false;
                }
            }
        }

        private void SendLinkControl(byte code)
        {
            // The write result is ignored, so a failed poll or goodbye shows up only as
            // CommSendDataError.
            WriteFrame(KDPConstants.ROUTE_LINK, new[] { code });
        }

        /// <summary>Reads the TCP stream as KDPSerialPort reads the serial line.</summary>
        private void TcpReadThreadProc(object state)
        {
            var stream = (NetworkStream)state;
            byte[] chunk = new byte[4096];
            byte[] buf = new byte[KDPConstants.KDP_MAX_RXBUF_SIZE];
            int offset = 0;
            while (true)
            {
                int count;
                try
                {
                    // A read error is treated as a closed connection.
                    count = stream.Read(chunk, 0, chunk.Length);
                }
                catch (Exception)
                {
                    count = 0;
                }
                if (count <= 0)
                {
                    // Reports a loss only if this stream is still the current one. When
                    // CloseTransport or LinkLost has already cleared or replaced it, the thread
                    // ends without a second report.
                    if (m_TcpStream == stream) LinkLost("The PXL closed the connection " + Describe());
                    return;
                }
                // If the new bytes would not fit, everything buffered so far is dropped and
                // filling starts over at zero.
                if (offset + count > buf.Length) offset = 0;
                Buffer.BlockCopy(chunk, 0, buf, offset, count);
                offset += count;

                if (!IsKDPLinkRunning)
                {
                    // Before the link runs, bytes are searched for the answer character only while
                    // a handshake is under way. All other bytes are dropped.
                    int answer = m_LinkInitiating ? Array.IndexOf(buf, KDPConstants.KDP_ANSWER_CHARACTER, 0, offset) : -1;
                    if (answer < 0)
                    {
                        offset = 0;
                        continue;
                    }
                    // Keeps what followed the answer character: with 5 bytes buffered and the
                    // answer at index 2, offset becomes 2 and bytes 3 and 4 move to positions 0
                    // and 1.
                    offset -= answer + 1;
                    Buffer.BlockCopy(buf, answer + 1, buf, 0, offset);
                    SetKDPLinkRunning();
                }
                // The buffer and offset are passed by ref, so the parser can update how many
                // unparsed bytes carry over to the next read.
                KDPUtilities.ParseBufferForKDPFrames(ref buf, ref offset, m_FrameQueue, m_Logger, m_LoggingThreshold);
            }
        }

        #endregion

        #region Frames and polling

        private void FrameThreadProc()
        {
            while (true)
            {
                // A single consumer, so frames are handled in the order they were queued. Items
                // that are neither a frame nor the stop marker are skipped.
                object item = m_FrameQueue.Dequeue();
                if (item is byte[])
                {
                    try
                    {
                        HandleFrame((byte[])item);
                    }
                    catch (Exception ex)
                    {
                        m_Logger.HandleException(this, ex);
                        Raise(CommReceiveDataError, ex.Message);
                    }
                }
                else if (item == null || (item is int && (int)item == KDPQueue.EVENT_QUEUE_STOPPED))
                {
                    return;
                }
            }
        }

        /// <summary>frame is [0xAF][control][payload] as KDPUtilities.ParseBufferForKDPFrames queues it.</summary>
        private void HandleFrame(byte[] frame)
        {
            // Any frame counts as a sign of life and resets the missed-poll count.
            Interlocked.Exchange(ref m_MissedPolls, 0);
            byte control = frame[KDPConstants.KDPFRAME_CONTROLBYTE_OFFSET];
            // With the frame laid out as [0xAF][control][payload], this is the payload length.
            int length = frame.Length - 2;
            switch (control & KDPConstants.CONTROL_BYTE_ROUTE_MASK)
            {
                case KDPConstants.ROUTE_LINK:
                    // A link frame with an empty payload gets LC_NONE_0, which matches no case and
                    // is ignored.
                    byte code = length > 0 ? frame[2] : KDPConstants.LC_NONE_0;
                    switch (code)
                    {
                        case KDPConstants.LC_POLL:
                            SendLinkControl(KDPConstants.LC_POLLACK);
                            break;
                        case KDPConstants.LC_GOODBYE:
                            LinkLost("The PXL ended the link " + Describe());
                            break;
                        case KDPConstants.LC_FAULT:
                            SendLinkControl(KDPConstants.LC_FAULTACK);
                            // The fault code is the second payload byte, or 0 when the payload has
                            // only the link code.
                            Raise(CommError, "Link fault " + (length > 1 ? frame[3] : 0) + " from PXL " + Describe());
                            break;
                    }
                    break;

                case KDPConstants.ROUTE_APPLICATION:
                    // An acknowledgement is only stored and signalled for SendAndWait; it is never
                    // acknowledged in turn.
                    if ((control & KDPConstants.CHANNEL_ACK) != 0)
                    {
                        m_AckFrames.Add(frame);
                        m_AckArrived.Set();
                        break;
                    }
                    // The acknowledgement goes out before the handlers run, so a slow handler does
                    // not hold back the PXL.
                    WriteFrame((byte)(control | KDPConstants.CHANNEL_ACK), null);
                    byte[] packet = new byte[length];
                    Buffer.BlockCopy(frame, 2, packet, 0, length);
                    if ((control & KDPConstants.CHANNEL_MASK) == KDPConstants.CHANNEL_EVENT)
                        RaisePacket(PXLTransactionEventReceived, packet);
                    else
                        RaisePacket(PXLProtocolPacketReceived, packet);
                    break;

                default:
                    Raise(CommReceiveDataError, "Unexpected frame " + KDPUtilities.GetHexString(frame, frame.Length));
                    break;
            }
        }

        private void StartPolling()
        {
            m_MissedPolls = 0;
            // Disposes any earlier timer, so a reconnect does not leave two timers polling. The
            // first tick comes one full interval after the start.
            StopPolling();
            m_PollTimer = new Timer(PollTimerProc, null, KDPConstants.TIMEOUT_KDP_HEARTBEAT_INTERVAL, KDPConstants.TIMEOUT_KDP_HEARTBEAT_INTERVAL);
        }

        private void StopPolling()
        {
            if (m_PollTimer != null)
            {
                m_PollTimer.Dispose();
                m_PollTimer = null;
            }
        }

        private void PollTimerProc(object state)
        {
            if (!IsConnected()) return;
            // The count goes up before each poll is sent. If MAX_MISSED_HEARTBEATS were 3 and no
            // frame arrived, ticks one to three would send polls and tick four (4 > 3) would drop
            // the link.
            if (Interlocked.Increment(ref m_MissedPolls) > KDPConstants.MAX_MISSED_HEARTBEATS)
            {
                LinkLost("No poll answer from PXL " + Describe());
                return;
            }
            SendLinkControl(KDPConstants.LC_POLL);
        }

        /// <summary>The link went down without a Disconnect: tell the application and close the line.</summary>
        private void LinkLost(string reason)
        {
            // State is cleared under the lock, and events are raised after the lock is released.
            // Only the TCP connection is closed here; a serial port stays open.
            bool wasConnected;
            lock (m_ConnectLock)
            {
                wasConnected = m_Connected;
                m_Connected = false;
                StopPolling();
                if (m_TcpClient != null)
                {
                    m_TcpClient.Close();
                    m_TcpClient = null;
                    m_TcpStream = null;
                }
                ResetKDPLinkRunning();
            }
            // Reports only the first loss of a connected link, so later reports of the same loss
            // stay silent.
            if (!wasConnected || m_Stopping) return;
            Raise(CommLost, reason);
            // A session that was listening also gets the event that the called-in PXL went away.
            if (m_Listening) Raise(CommPXLDisconnectedFromPC, reason);
        }

        #endregion

        private void Progress(string msg)
        {
            Raise(PXLCommProgressMessage, msg);
        }

        /// <summary>
        /// Handlers run synchronously on the raising thread, which may be a caller's thread, the
        /// frame thread, the poll timer or the TCP reader.
        /// </summary>
        private void Raise(EventHandler<CommEventArgs> handler, string msg)
        {
            if (handler != null) handler(this, new CommEventArgs(msg));
        }

        private void RaisePacket(EventHandler<PXLPacketEventArgs> handler, byte[] packet)
        {
            if (handler != null) handler(this, new PXLPacketEventArgs(packet));
        }
    }
}

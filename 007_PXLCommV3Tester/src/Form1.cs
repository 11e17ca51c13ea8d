/*
 * Builds the tester's window in code and drives one PXLPrimary session from it. Connect and Listen
 * each replace any earlier session with a new one whose events go to the log. That session's
 * packet handler stores the latest packet and signals m_PacketArrived, which SendAndWait waits on
 * after sending a command. Net Status and Ctlr Status use that path and decode the reply, while
 * AutoConfig, Stop Monitor and Set DST are only sent. Every command checks for a live session
 * first; without one it logs "Not connected" and returns.
 */
using System;
using System.Drawing;
using System.IO.Ports;
using System.Threading;
using System.Windows.Forms;
using PXLComm;

namespace PXLCommV3Tester
{
    /// <summary>
    /// The tester's main form: connection settings, Connect / Disconnect / Listen, and one button
    /// per tester command. Status replies are decoded into the controller list; the session's
    /// events go to the log box.
    /// </summary>
    public class Form1 : Form
    {
        /// <summary>
        /// This value is both the library's send timeout and the wait on the packet event. In the
        /// worst case one reply can hold SendAndWait for about 10 seconds: up to 5000 ms for the
        /// send, then up to 5000 ms for the packet.
        /// </summary>
        private const int ReplyTimeoutMilliseconds = 5000;

        internal ComboBox cboConnectionType = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 110 };
        internal ComboBox cboComPort = new ComboBox { Width = 80 };
        internal TextBox txtHost = new TextBox { Text = "127.0.0.1", Width = 110 };
        internal TextBox txtPort = new TextBox { Text = "3001", Width = 60 };
        internal TextBox txtModemPhone = new TextBox { Width = 110 };
        internal Button btnConnect = new Button { Text = "Connect" };
        internal Button btnDisconnect = new Button { Text = "Disconnect" };
        internal Button btnListen = new Button { Text = "Listen" };
        internal Button btnNetStatus = new Button { Text = "Net Status" };
        /// <summary>
        /// The 0 to 127 range matches the numbered units in PxlUnitNumbers. CtlrStatus reads this
        /// control to choose the controller it asks.
        /// </summary>
        internal NumericUpDown numUnit = new NumericUpDown { Minimum = 0, Maximum = 127, Value = 1, Width = 50 };
        internal Button btnCtlrStatus = new Button { Text = "Ctlr Status" };
        internal Button btnAutoConfig = new Button { Text = "AutoConfig" };
        internal CheckBox chkDstFlag = new CheckBox { Text = "DST", Width = 50 };
        internal TextBox txtDstStart = new TextBox { Text = "0", Width = 80 };
        internal TextBox txtDstStop = new TextBox { Text = "0", Width = 80 };
        internal Button btnSetDST = new Button { Text = "Set DST" };
        internal Button btnStopMonitor = new Button { Text = "Stop Monitor" };
        internal Label lblControllers = new Label { AutoSize = true, Text = "Controllers present:" };
        internal ListView lvControllers = new ListView { View = View.Details, FullRowSelect = true, Dock = DockStyle.Fill };
        internal TextBox txtLog = new TextBox { Multiline = true, ScrollBars = ScrollBars.Vertical, ReadOnly = true, Dock = DockStyle.Fill };

        /// <summary>
        /// Null whenever no session is open. Connect creates it, Disconnect disposes and clears it,
        /// and every command checks it before sending.
        /// </summary>
        private PXLPrimary m_Primary;
        /// <summary>
        /// Written by the packet handler set up in Connect and read by SendAndWait once
        /// m_PacketArrived is signalled. It holds only the most recent packet.
        /// </summary>
        private byte[] m_LastPacket;
        /// <summary>
        /// Manual reset, so once set it stays signalled until SendAndWait resets it before the next
        /// command.
        /// </summary>
        private readonly ManualResetEvent m_PacketArrived = new ManualResetEvent(false);

        public Form1()
        {
            Text = "PXLComm V3 Tester";
            ClientSize = new Size(760, 560);
            cboConnectionType.Items.AddRange(new object[] { ConnectionType.SerialDirect, ConnectionType.SerialModem, ConnectionType.Tcpip });
            // The list holds the ConnectionType values themselves, so ReadConnectionInfo can cast
            // SelectedItem straight back. TCP/IP is selected at start.
            cboConnectionType.SelectedItem = ConnectionType.Tcpip;
            // Lists the ports the machine reports. The box keeps the editable drop-down style, so
            // a port that isn't listed can be typed; COM1 is the starting text.
            cboComPort.Items.AddRange(SerialPort.GetPortNames());
            cboComPort.Text = "COM1";
            foreach (string column in new[] { "Unit", "Type", "Firmware", "Panel", "Controller time" })
                lvControllers.Columns.Add(column, 130);

            var settings = Row(new Label { Text = "Type", AutoSize = true }, cboConnectionType, new Label { Text = "COM", AutoSize = true }, cboComPort,
                new Label { Text = "Host", AutoSize = true }, txtHost, new Label { Text = "Port", AutoSize = true }, txtPort,
                new Label { Text = "Phone", AutoSize = true }, txtModemPhone);
            var connection = Row(btnConnect, btnDisconnect, btnListen);
            var commands = Row(btnNetStatus, new Label { Text = "Unit", AutoSize = true }, numUnit, btnCtlrStatus, btnAutoConfig, btnStopMonitor);
            var dst = Row(chkDstFlag, new Label { Text = "Start", AutoSize = true }, txtDstStart, new Label { Text = "Stop", AutoSize = true }, txtDstStop, btnSetDST);

            // The layout has a single column. Each of the five control rows gets an auto-sized
            // row, and the controller list and the log split the remaining height at 50 percent
            // each.
            var layout = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 1 };
            foreach (Control c in new Control[] { settings, connection, commands, dst, lblControllers })
            {
                layout.RowStyles.Add(new RowStyle(SizeType.AutoSize));
                layout.Controls.Add(c);
            }
            layout.RowStyles.Add(new RowStyle(SizeType.Percent, 50));
            layout.Controls.Add(lvControllers);
            layout.RowStyles.Add(new RowStyle(SizeType.Percent, 50));
            layout.Controls.Add(txtLog);
            Controls.Add(layout);

            // Connect and Listen share one method; the flag chooses StartListen instead of Connect
            // on the new session.
            btnConnect.Click += delegate { Connect(false); };
            btnListen.Click += delegate { Connect(true); };
            btnDisconnect.Click += delegate { Disconnect(); };
            btnNetStatus.Click += delegate { NetStatus(); };
            btnCtlrStatus.Click += delegate { CtlrStatus(); };
            btnAutoConfig.Click += delegate { SendOnly(new AutoConfigCmd()); };
            btnStopMonitor.Click += delegate { SendOnly(new StopMonitorCmd()); };
            btnSetDST.Click += delegate
            {
                // The DST check box becomes a flag byte of 1 or 0, and the start and stop texts
                // are read as unsigned 32-bit numbers.
                SendOnly(new SetDSTCmd { Flag = (byte)(chkDstFlag.Checked ? 1 : 0), StartDST = UInt32.Parse(txtDstStart.Text), StopDST = UInt32.Parse(txtDstStop.Text) });
            };
            // Closing the form ends any open session.
            FormClosed += delegate { Disconnect(); };
        }

        private static FlowLayoutPanel Row(params Control[] controls)
        {
            // WrapContents false keeps each row on one line, and buttons are auto-sized so their
            // text fits.
            var row = new FlowLayoutPanel { AutoSize = true, WrapContents = false };
            foreach (Control c in controls)
                if (c is Button) c.AutoSize = true;
            row.Controls.AddRange(controls);
            return row;
        }

        private ConnectionInfo ReadConnectionInfo()
        {
            // Settings are read from the controls at the moment of the call. The name is always
            // "PXL" and the port text is parsed as an integer.
            return new ConnectionInfo
            {
                connectiontype = (ConnectionType)cboConnectionType.SelectedItem,
                comport = cboComPort.Text,
                pxlmodemphone = txtModemPhone.Text,
                ipaddress = txtHost.Text,
                tcpport = int.Parse(txtPort.Text),
                PXLName = "PXL",
            };
        }

        private void Connect(bool listen)
        {
            // Closing any existing session first keeps only one PXLPrimary open, so the old
            // session's handlers don't go on logging beside the new one's.
            Disconnect();
            m_Primary = new PXLPrimary(ReadConnectionInfo(), Guid.NewGuid());
            // Replies arrive through this handler. The packet is stored before Set, so a
            // SendAndWait woken by the event reads this packet.
            m_Primary.PXLProtocolPacketReceived += (s, e) =>
            {
                m_LastPacket = e.packetbuffer;
                m_PacketArrived.Set();
                Log("Packet: " + KDPUtilities.GetHexString(e.packetbuffer, e.packetbuffer.Length));
            };
            m_Primary.PXLTransactionEventReceived += (s, e) => Log("Transaction: " + KDPUtilities.GetHexString(e.packetbuffer, e.packetbuffer.Length));
            m_Primary.PCConnectedToPXLEventReceived += (s, e) => Log("Connected: " + e.commMessage);
            m_Primary.PCDisconnectedFromPXLEventReceived += (s, e) => Log("Disconnected: " + e.commMessage);
            m_Primary.PXLConnectedToPCEventReceived += (s, e) => Log("PXL called in: " + e.commMessage);
            m_Primary.PXLDisconnectedFromPCEventReceived += (s, e) => Log("PXL hung up: " + e.commMessage);
            m_Primary.PXLCommLostEvent += (s, e) => Log("Lost: " + e.commMessage);
            m_Primary.PXLCommErrorEvent += (s, e) => Log("Error: " + e.commMessage);
            m_Primary.PXLCommOpenErrorEvent += (s, e) => Log("Open error: " + e.commMessage);
            m_Primary.PXLCommTimeoutEvent += (s, e) => Log("Timeout: " + e.commMessage);
            m_Primary.PXLCommReceiveDataError += (s, e) => Log("Receive error: " + e.commMessage);
            m_Primary.PXLCommSendDataError += (s, e) => Log("Send error: " + e.commMessage);
            m_Primary.PXLCommProgressMessage += (s, e) => Log(e.commMessage);

            var result = new PXLCommResult();
            // Both calls report failure details through result, and those details are logged only
            // when ok is false.
            bool ok = listen ? m_Primary.StartListen(ref result) : m_Primary.Connect(ref result);
            Log((listen ? "Listen: " : "Connect: ") + (ok ? "OK" : result.result + " " + result.errormsg));
        }

        private void Disconnect()
        {
            // Returning here lets Disconnect run safely when nothing is open, as it does from
            // Connect and on form closing.
            if (m_Primary == null) return;
            var result = new PXLCommResult();
            m_Primary.Disconnect(ref result);
            m_Primary.Dispose();
            m_Primary = null;
        }

        /// <summary>Sends a command that has a reply and returns the reply packet, or null.</summary>
        private byte[] SendAndWait(BaseClass cmd)
        {
            if (m_Primary == null)
            {
                Log("Not connected");
                return null;
            }
            var result = new PXLCommResult();
            // Resetting before the send means a packet signalled for an earlier command cannot
            // satisfy this wait.
            m_PacketArrived.Reset();
            // There are two stages: the library send must succeed within the timeout, then the
            // packet event must fire within another timeout. The || skips the wait when the send
            // has already failed. Either failure logs the command byte with the result fields.
            if (!m_Primary.SendAndWait(cmd.GetCommand(), PXLCommands.CHANNEL_GENERAL, ReplyTimeoutMilliseconds, ref result) ||
                !m_PacketArrived.WaitOne(ReplyTimeoutMilliseconds))
            {
                Log(cmd.PxlCommand + " failed: " + result.result + " " + result.errormsg);
                return null;
            }
            // The packet returned is whichever one the handler stored last.
            return m_LastPacket;
        }

        /// <summary>Sends a command that has no reply.</summary>
        private void SendOnly(BaseClass cmd)
        {
            if (m_Primary == null)
            {
                Log("Not connected");
                return;
            }
            var result = new PXLCommResult();
            // ok is the library call's return value; nothing waits for a packet here.
            bool ok = m_Primary.Send(cmd.GetCommand(), PXLCommands.CHANNEL_GENERAL, ref result);
            Log(cmd.PxlCommand + (ok ? " sent" : " failed: " + result.result + " " + result.errormsg));
        }

        private void NetStatus()
        {
            byte[] packet = SendAndWait(new NetStatusCmd());
            if (packet == null) return;
            var reply = new NetStatusResponse(packet);
            var present = new System.Collections.Generic.List<string>();
            // Bits 0 to 31 of ControllersInNet1 mark the units present. For example, a value of 5
            // (binary 101) lists units "0, 2".
            for (int unit = 0; unit < 32; unit++)
                if ((reply.ControllersInNet1 & (1u << unit)) != 0) present.Add(unit.ToString());
            lblControllers.Text = "Controllers present: " + string.Join(", ", present) +
                "   Net faults: " + reply.NetFaults + "   NAKs: " + reply.Naks;
        }

        private void CtlrStatus()
        {
            byte unit;
            // The typed text is used when it parses as a byte between 0 and 127; otherwise the
            // control's Value is used. Text "12" gives unit 12, while "200" or "300" falls back to
            // Value.
            var cmd = new CtlrStatusCmd { Controller = byte.TryParse(numUnit.Text, out unit) && unit >= numUnit.Minimum && unit <= numUnit.Maximum ? unit : (byte)numUnit.Value };
            byte[] packet = SendAndWait(cmd);
            if (packet == null) return;
            var reply = new CtlrStatusResponse(packet);
            // deviceaddress also serves as the key for replacing this unit's row in the list.
            var info = new PXLInfo
            {
                deviceaddress = (int)reply.UnitID,
                ctlrstatusresponse = reply,
                ControllerType = reply.ControllerType,
                ctlrtypestring = reply.ControllerType.ToString(),
                firmwareversion = reply.FirmwareVersionMajorString + "." + reply.FirmwareVersionMinorString + "." + reply.FirmwareVersionRevString,
                legacytype = reply.NewPanelStatus.ToString(),
                ctlrtime = reply.ControllerTime.ToString("yyyy-MM-dd HH:mm:ss"),
            };
            // Copying the items into an ArrayList lets rows be removed inside the loop. Any
            // earlier row for the same unit is removed, so each unit appears once, showing its
            // latest reply.
            foreach (ListViewItem old in new System.Collections.ArrayList(lvControllers.Items))
                if (old.Tag is PXLInfo && ((PXLInfo)old.Tag).deviceaddress == info.deviceaddress) lvControllers.Items.Remove(old);
            // The PXLInfo is kept in Tag so that later replies can find this row by its device
            // address.
            var item = new ListViewItem(new[] { info.deviceaddress.ToString(), info.ctlrtypestring, info.firmwareversion, info.legacytype, info.ctlrtime }) { Tag = info };
            lvControllers.Items.Add(item);
        }

        private void Log(string text)
        {
            // Messages that arrive after the form is disposed are dropped.
            if (IsDisposed) return;
            // Calls from other threads are reposted to the form's thread with BeginInvoke, which
            // does not wait. The reposted call then passes this check and appends the text.
            if (InvokeRequired)
            {
                BeginInvoke(new Action<string>(Log), text);
                return;
            }
            txtLog.AppendText(DateTime.Now.ToString("HH:mm:ss ") + text + Environment.NewLine);
        }
    }
}

/*
 * Checks the PXLComm packet layer in both directions, then the tester form built on it.
 * CommandTests compare the bytes that command objects emit. ResponseTests feed hand-built reply
 * records to the response parsers. Form1Tests clicks the form's buttons against a locally started
 * controller process. The StatusRecord helper lays out a controller status record so one builder
 * covers both the short and the long record shapes.
 */
using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using PXLComm;
using PXLComm.Tests;
using Xunit;

namespace PXLCommV3Tester.Tests
{
    public class CommandTests
    {
        [Fact]
        public void CommandsBuildTheirPackets()
        {
            // Each packet begins with its own length: three bytes here, two for the parameterless
            // commands, and 0x0B for the eleven-byte DST packet.
            Assert.Equal(new byte[] { 0x03, 0x57, 0x05 }, new CtlrStatusCmd { Controller = 5 }.GetCommand());
            Assert.Equal(new byte[] { 0x02, 0x54 }, new NetStatusCmd().GetCommand());
            Assert.Equal(new byte[] { 0x02, 0x80 }, new AutoConfigCmd().GetCommand());
            Assert.Equal(new byte[] { 0x02, 0xB3 }, new StopMonitorCmd().GetCommand());
            // The 32-bit start and stop values go out low byte first, so 0x01020304 is sent as 04
            // 03 02 01.
            Assert.Equal(new byte[] { 0x0B, 0x83, 0x01, 0x04, 0x03, 0x02, 0x01, 0x08, 0x07, 0x06, 0x05 },
                new SetDSTCmd { Flag = 1, StartDST = 0x01020304, StopDST = 0x05060708 }.GetCommand());
        }
    }

    public class ResponseTests
    {
        /// <summary>
        /// Byte 0 holds the record length and byte 2 the unit number, which the parser reports as
        /// Unit7. The length also decides where the controller type sits and whether byte 69
        /// exists.
        /// </summary>
        private static byte[] StatusRecord(int length, byte type, byte major, byte minor, byte rev, byte newPanel)
        {
            var p = new byte[length];
            p[0] = (byte)length; p[1] = 0x57; p[2] = 7;
            p[3] = 0x00; p[4] = 0x00; p[5] = 0x0E; p[6] = 0x10;      // 3600 s after 1970-01-01
            p[7] = 0x01; p[8] = 0x02;                               // event count 0x0102
            // Short records (under 70 bytes) carry the type at byte 17 with 0xFF at byte 19, and
            // long records swap them, so a parser reading the wrong slot would see 0xFF.
            p[17] = length < 70 ? type : (byte)0xFF; p[18] = 0xFF; p[19] = length < 70 ? (byte)0xFF : type;
            p[20] = major; p[21] = minor; p[22] = rev;
            // Only a long record has room for the new-panel byte, and short records are expected
            // to decode as LEGACY whatever their firmware.
            if (length >= 70) p[69] = newPanel;
            return p;
        }

        [Fact]
        public void ControllerStatusRecordIsDecoded()
        {
            var reply = new CtlrStatusResponse(StatusRecord(70, 0x32, 3, 1, 20, 1));
            Assert.Equal(PxlUnitNumbers.Unit7, reply.UnitID);
            Assert.Equal(CtlrStatusResponse.PXL_CONTROLLERS.PXL500, reply.ControllerType);
            Assert.Equal(CtlrStatusResponse.NewPanelType.NEXTGEN, reply.NewPanelStatus);
            // The four timestamp bytes are read high byte first: 0x00000E10 = 3600, one hour past
            // the epoch.
            Assert.Equal(new DateTime(1970, 1, 1, 1, 0, 0), reply.ControllerTime);
            Assert.Equal(3600u, reply.TimeStamp);
        }

        [Fact]
        public void ShortRecordIsLegacyAndEgFirmwareIsCompared()
        {
            Assert.Equal(CtlrStatusResponse.NewPanelType.LEGACY, new CtlrStatusResponse(StatusRecord(46, 0x32, 3, 1, 0, 0)).NewPanelStatus);
            Assert.Equal(CtlrStatusResponse.PXL_CONTROLLERS.OB250, new CtlrStatusResponse(StatusRecord(46, 0x08, 2, 4, 0, 0)).ControllerType);
            // For type 0x67 in a long record, EG depends on the firmware: 9.2.1 and 10.0.0 qualify
            // and 9.1.99 does not, so the comparison goes major, then minor, and a large revision
            // cannot lift an older minor.
            Assert.Equal(CtlrStatusResponse.NewPanelType.EG, new CtlrStatusResponse(StatusRecord(70, 0x67, 9, 2, 1, 1)).NewPanelStatus);
            Assert.Equal(CtlrStatusResponse.NewPanelType.LEGACY, new CtlrStatusResponse(StatusRecord(70, 0x67, 9, 1, 99, 1)).NewPanelStatus);
            Assert.Equal(CtlrStatusResponse.NewPanelType.EG, new CtlrStatusResponse(StatusRecord(70, 0x67, 10, 0, 0, 1)).NewPanelStatus);
        }

        [Fact]
        public void NetworkStatusRecordIsDecodedAndOtherRepliesRefused()
        {
            var p = new byte[22];
            // Counters are read high byte first: bytes 2–3 give 0x0003 = 3 faults, bytes 4–5 give
            // 0x0100 = 256 NAKs, and bytes 6–9 give 0x80000006.
            p[0] = 22; p[1] = 0x54; p[2] = 0x00; p[3] = 0x03; p[4] = 0x01; p[5] = 0x00;
            p[6] = 0x80; p[9] = 0x06;
            var reply = new NetStatusResponse(p);
            Assert.Equal(3, reply.NetFaults);
            Assert.Equal(256, reply.Naks);
            Assert.Equal(0x80000006u, reply.ControllersInNet1);
            // The type byte is checked on construction, so a status-record type in a
            // network-status reply raises ArgumentException.
            p[1] = 0x57;
            Assert.Throws<ArgumentException>(() => new NetStatusResponse(p));
        }
    }

    public class Form1Tests
    {
        [Fact]
        public void NetStatusThenCtlrStatusThroughTheButtons()
        {
            // WinForms controls need an STA thread, so the run happens on its own thread. Any
            // exception is carried back here because an assertion failing on that thread would not
            // fail the test.
            Exception failure = null;
            var thread = new Thread(() =>
            {
                try
                {
                    using (var controller = new PxlControllerProcess())
                    using (var form = new Form1())
                    {
                        form.Show();
                        // The fields are set before Connect so the connection goes over TCP to the
                        // controller process's own port.
                        form.cboConnectionType.SelectedItem = ConnectionType.Tcpip;
                        form.txtHost.Text = "127.0.0.1";
                        form.txtPort.Text = controller.Port.ToString();
                        form.btnConnect.PerformClick();
                        form.btnNetStatus.PerformClick();
                        Assert.StartsWith("Controllers present: 1, 2, 5", form.lblControllers.Text);
                        form.numUnit.Value = 2;
                        form.btnCtlrStatus.PerformClick();
                        ListViewItem row = form.lvControllers.Items[0];
                        Assert.Equal(new[] { "2", "EGPV", "9.2.01", "EG" },
                            new[] { row.SubItems[0].Text, row.SubItems[1].Text, row.SubItems[2].Text, row.SubItems[3].Text });
                        foreach (string unit in new[] { "1", "5", "" })
                        {
                            // Types into the spin box's inner TextBox, as a user would, instead of
                            // setting Value directly.
                            foreach (Control typed in form.numUnit.Controls)
                                if (typed is TextBox) typed.Text = unit;
                            form.btnCtlrStatus.PerformClick();
                        }
                        // the empty field sends the field's Value, 2, whose row moves to the end
                        Assert.Equal(new[] { "1", "5", "2" }, form.lvControllers.Items.Cast<ListViewItem>().Select(i => i.Text).ToArray());
                        // Pumps pending window messages so that anything posted to the form has
                        // run before the log text is read.
                        Application.DoEvents();
                        Assert.Contains("Connected:", form.txtLog.Text);
                        form.btnDisconnect.PerformClick();
                    }
                }
                catch (Exception ex)
                {
                    failure = ex;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            // Gives up after one minute, so a hung form fails the test instead of blocking it.
            Assert.True(thread.Join(60000));
            if (failure != null) throw new Exception("Form1 run failed", failure);
        }
    }
}

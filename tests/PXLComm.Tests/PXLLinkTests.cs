/*
 * Runs PXLPrimary and PXLMaster over TCP against a controller process started per test. The tests
 * cover connecting, a network status request and its reply, saving the commands sent, a failed
 * connect, and the loss of the link when the controller dies.
 */
using System;
using System.IO;
using System.Threading;
using Xunit;

namespace PXLComm.Tests
{
    public class PXLLinkTests
    {
        private static readonly byte[] NetStatusRequest = { 0x02, 0x54 };

        [Fact]
        public void PrimaryConnectsAsksNetworkStatusAndDisconnects()
        {
            // The SerialDirect info given to the constructor is replaced by the controller's TCP
            // info before Connect.
            using (var controller = new PxlControllerProcess())
            using (var primary = new PXLPrimary(new ConnectionInfo { connectiontype = ConnectionType.SerialDirect }, Guid.NewGuid()))
            {
                primary.PrimaryConnectionInfo = controller.ConnectionInfo();
                byte[] reply = null;
                var got = new ManualResetEvent(false);
                // The reply arrives through the event, possibly on another thread, so the test
                // waits on got rather than reading reply at once.
                primary.PXLProtocolPacketReceived += (s, e) => { reply = e.packetbuffer; got.Set(); };
                var result = new PXLCommResult();
                Assert.True(primary.Connect(ref result), result.errormsg);
                Assert.True(primary.SendAndWait(NetStatusRequest, 0, 5000, ref result), result.errormsg);
                Assert.True(got.WaitOne(1000));
                // Checks the reply's first two bytes: 22, then the echoed 0x54 of the request.
                Assert.Equal(new byte[] { 22, 0x54 }, new[] { reply[0], reply[1] });
                Assert.Equal(0x26, reply[9]);   // units 1, 2 and 5 in the first mask, high byte first
                Assert.True(primary.Disconnect(ref result));
                Assert.False(primary.IsConnected());
            }
        }

        [Fact]
        public void MasterConnectsAsksNetworkStatusAndSavesTheCommandsSent()
        {
            string saved = Path.GetTempFileName();
            using (var controller = new PxlControllerProcess())
            using (var master = new PXLMaster(new ConnectionInfo { connectiontype = ConnectionType.SerialDirect }, Guid.NewGuid()))
            {
                master.MasterConnectionInfo = controller.ConnectionInfo();
                // Starts as Guid.Empty, so a matching GUID proves that the handler ran and the
                // event carried the master's GUID.
                Guid from = Guid.Empty;
                var got = new ManualResetEvent(false);
                master.PXLProtocolPacketReceived += (s, e) => { from = e.pxlmasterguid; got.Set(); };
                master.TextfileToSaveKDPCommands = saved;
                var result = new PXLCommResult();
                Assert.True(master.Connect(ref result), result.errormsg);
                Assert.True(master.SendAndWait(NetStatusRequest, 0, 5000, ref result), result.errormsg);
                Assert.True(got.WaitOne(1000));
                Assert.Equal(master.GUID, from);
                master.Disconnect(ref result);
            }
            // The saved file is read after master and controller are disposed. Its last line names
            // channel 0 and gives the sent bytes in hex.
            Assert.EndsWith("channel 0: 02 54", File.ReadAllText(saved).Trim());
        }

        [Fact]
        public void ConnectWhereNothingListensFailsWithAResult()
        {
            // Nothing listens on loopback port 1, so the connect attempt fails.
            var ci = new ConnectionInfo { connectiontype = ConnectionType.Tcpip, ipaddress = "127.0.0.1", tcpport = 1, ConnectTimeoutMilliseconds = 2000 };
            using (var primary = new PXLPrimary(ci, Guid.NewGuid()))
            {
                string openError = null;
                primary.PXLCommOpenErrorEvent += (s, e) => openError = e.commMessage;
                var result = new PXLCommResult();
                Assert.False(primary.Connect(ref result));
                Assert.NotEqual(CommResult.Success, result.result);
                Assert.False(string.IsNullOrEmpty(result.errormsg));
                // The open error event must already have fired when Connect returned false.
                Assert.NotNull(openError);
            }
        }

        [Fact]
        public void ControllerDroppingTheConnectionRaisesCommLost()
        {
            // Not in a using block, because the test kills the controller itself partway through.
            var controller = new PxlControllerProcess();
            using (var master = new PXLMaster(controller.ConnectionInfo(), Guid.NewGuid()))
            {
                var lost = new ManualResetEvent(false);
                master.PXLCommLostEvent += (s, e) => lost.Set();
                var result = new PXLCommResult();
                Assert.True(master.Connect(ref result), result.errormsg);
                // Killing the process drops the TCP link. The master must report this with
                // PXLCommLostEvent within 10 s and then show as not connected.
                controller.Dispose();
                Assert.True(lost.WaitOne(10000));
                Assert.False(master.IsConnected());
            }
        }
    }
}

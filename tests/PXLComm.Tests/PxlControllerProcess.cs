using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace PXLComm.Tests
{
    /// <summary>Starts stubs/PxlController on a free loopback port and stops it again.</summary>
    public sealed class PxlControllerProcess : IDisposable
    {
        private readonly Process m_Process;
        public int Port { get; private set; }

        public PxlControllerProcess()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            string exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
                "..", "..", "..", "..", "stubs", "PxlController", "bin", "Debug", "PxlController.exe"));
            m_Process = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" 127.0.0.1 " + Port)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
            });
            m_Process.StandardOutput.ReadLine(); // "listening on ..."
        }

        public ConnectionInfo ConnectionInfo()
        {
            return new ConnectionInfo { connectiontype = ConnectionType.Tcpip, ipaddress = "127.0.0.1", tcpport = Port, PXLName = "stand-in" };
        }

        public void Dispose()
        {
            if (!m_Process.HasExited) m_Process.Kill();
            m_Process.WaitForExit(5000);
        }
    }
}

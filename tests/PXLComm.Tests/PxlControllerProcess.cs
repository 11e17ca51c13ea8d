using System;
using System.Diagnostics;
using System.IO;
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
            // Climbs four folders from the test output directory, then goes into
            // stubs/PxlController/bin/Debug.
            string exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
                "..", "..", "..", "..", "stubs", "PxlController", "bin", "Debug", "PxlController.exe"));
            m_Process = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" 127.0.0.1 0")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
            });
            // "... listening on 127.0.0.1:<port>": port 0 lets the system pick a free one.
            string line = m_Process.StandardOutput.ReadLine();
            Port = int.Parse(line.Substring(line.LastIndexOf(':') + 1));
        }

        public ConnectionInfo ConnectionInfo()
        {
            return new ConnectionInfo { connectiontype = ConnectionType.Tcpip, ipaddress = "127.0.0.1", tcpport = Port, PXLName = "stand-in" };
        }

        public void Dispose()
        {
            // Kills the process only if it is still running, then waits up to 5 s for it to exit.
            if (!m_Process.HasExited) m_Process.Kill();
            m_Process.WaitForExit(5000);
        }
    }
}

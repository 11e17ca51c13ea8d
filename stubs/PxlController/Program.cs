// Stand-in for a PXL controller network behind a primary PXL (a device, not to be had here). A
// console program that listens on loopback TCP and speaks KDP as PXLComm does: it answers the
// link initiate and polls, acknowledges application frames, answers network status (0x54) and
// controller status (0x57) from its own table of controllers, takes auto-config (0x80), set DST
// (0x83) and end monitor (0xB3) without data, and with --events N sends a transaction event on
// channel 1 every N seconds until 0xB3 stops them.
//
//   PxlController.exe <address> <port> [--events N]
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using LanlaRen;
using PXLComm;

class PxlController
{
    /// <summary>One controller of the network: unit number, type byte, firmware and clock offset.</summary>
    class Unit
    {
        public byte Number, Type, FwMajor, FwMinor, FwRev;
        public bool NewPanel;
        public int RecordLength;
    }

    static readonly List<Unit> Units = new List<Unit>
    {
        new Unit { Number = 1, Type = 0x32, FwMajor = 3, FwMinor = 1, FwRev = 20, NewPanel = true, RecordLength = 70 },   // PXL500
        new Unit { Number = 2, Type = 0x67, FwMajor = 9, FwMinor = 2, FwRev = 1, NewPanel = true, RecordLength = 70 },    // EGPV
        new Unit { Number = 5, Type = 0x08, FwMajor = 2, FwMinor = 4, FwRev = 0, NewPanel = false, RecordLength = 46 },   // OB250
    };

    static readonly object WriteLock = new object();
    static volatile bool Monitoring;

    static int Main(string[] args)
    {
        if (args.Length < 2)
        {
            Console.Error.WriteLine("usage: PxlController <address> <port> [--events seconds]");
            return 2;
        }
        int eventSeconds = args.Length >= 4 && args[2] == "--events" ? int.Parse(args[3]) : 0;
        var listener = new TcpListener(IPAddress.Parse(args[0]), int.Parse(args[1]));
        listener.Start();
        Console.WriteLine("PXL controller stand-in listening on {0}", listener.LocalEndpoint);
        while (true)
        {
            TcpClient client = listener.AcceptTcpClient();
            Console.WriteLine("host connected from {0}", client.Client.RemoteEndPoint);
            try
            {
                Serve(client.GetStream(), eventSeconds);
            }
            catch (IOException) { }
            client.Close();
            Monitoring = false;
            Console.WriteLine("host gone");
        }
    }

    static void Serve(NetworkStream stream, int eventSeconds)
    {
        var queue = new KDPQueue();
        var log = new ALBEDEXLogging();
        queue.CreateQueue(1000, "stand-in", log, ALBEDEXLogging._ALBEDEXLoggingThresholds.enLogNone);
        byte[] chunk = new byte[4096], buf = new byte[8192];
        int offset = 0;
        bool linked = false;
        while (true)
        {
            int count = stream.Read(chunk, 0, chunk.Length);
            if (count <= 0) return;
            for (int i = 0; i < count; i++)
            {
                if (!linked)
                {
                    if (chunk[i] == 0xA1)
                    {
                        linked = true;
                        stream.WriteByte(0xAA);
                        Console.WriteLine("link started");
                        if (eventSeconds > 0) StartEvents(stream, eventSeconds);
                    }
                    continue;
                }
                if (offset < buf.Length) buf[offset++] = chunk[i];
            }
            KDPUtilities.ParseBufferForKDPFrames(ref buf, ref offset, queue, log, ALBEDEXLogging._ALBEDEXLoggingThresholds.enLogNone);
            while (queue.Count > 0)
            {
                byte[] frame = (byte[])queue.Dequeue();
                if (!Handle(stream, frame)) return;
            }
        }
    }

    /// <summary>frame is [0xAF][control][payload]. Returns false when the host says goodbye.</summary>
    static bool Handle(NetworkStream stream, byte[] frame)
    {
        byte control = frame[1];
        if ((control & 0xC0) == 0x00)
        {
            if (frame.Length > 2 && frame[2] == 0x07) Send(stream, 0x00, new byte[] { 0x08 });   // POLL -> POLLACK
            return frame.Length < 3 || frame[2] != 0x01;                                          // GOODBYE
        }
        if ((control & 0xC0) != 0xC0 || (control & 0x10) != 0) return true;                      // acks of our events
        Send(stream, (byte)(control | 0x10), new byte[0]);
        byte[] packet = new byte[frame.Length - 2];
        Buffer.BlockCopy(frame, 2, packet, 0, packet.Length);
        Console.WriteLine("command {0}", KDPUtilities.GetHexString(packet, packet.Length));
        if (packet.Length < 2) return true;
        switch (packet[1])
        {
            case 0x54: Send(stream, control, NetStatus()); break;
            case 0x57:
                Unit unit = Units.Find(u => packet.Length > 2 && u.Number == packet[2]);
                if (unit != null) Send(stream, control, CtlrStatus(unit));
                break;
            case 0x80: Monitoring = true; break;
            case 0xB3: Monitoring = false; break;
        }
        return true;
    }

    /// <summary>[22][0x54][net faults][naks][four 32-bit masks of the units present], high byte first.</summary>
    static byte[] NetStatus()
    {
        var p = new byte[22];
        p[0] = 22; p[1] = 0x54;
        p[3] = 0; p[5] = 0;
        foreach (Unit u in Units)
        {
            int word = 6 + (u.Number / 32) * 4;
            uint mask = ReadUInt32(p, word) | (1u << (u.Number % 32));
            WriteUInt32(p, word, mask);
        }
        return p;
    }

    /// <summary>The unit status record as PXLUnitStatus lays it out, high byte first.</summary>
    static byte[] CtlrStatus(Unit u)
    {
        var p = new byte[u.RecordLength];
        p[0] = (byte)u.RecordLength; p[1] = 0x57; p[2] = u.Number;
        WriteUInt32(p, 3, (uint)(DateTime.Now - new DateTime(1970, 1, 1)).TotalSeconds);
        p[7] = 0; p[8] = (byte)(10 * u.Number);             // event count
        p[17] = u.RecordLength < 70 ? u.Type : (byte)0xFF;  // PXL250 type
        p[18] = 0xFF;                                       // surface mount type
        p[19] = u.RecordLength < 70 ? (byte)0xFF : u.Type;  // PXL500 type
        p[20] = u.FwMajor; p[21] = u.FwMinor; p[22] = u.FwRev;
        if (u.RecordLength >= 70) p[69] = (byte)(u.NewPanel ? 1 : 0);
        return p;
    }

    static void StartEvents(NetworkStream stream, int seconds)
    {
        Monitoring = true;
        new Thread(() =>
        {
            try
            {
                while (Monitoring)
                {
                    Thread.Sleep(seconds * 1000);
                    if (!Monitoring) break;
                    var p = new byte[7];
                    p[0] = 7; p[1] = 0xE0; p[2] = Units[0].Number;
                    WriteUInt32(p, 3, (uint)(DateTime.Now - new DateTime(1970, 1, 1)).TotalSeconds);
                    Send(stream, 0xC1, p);
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
        }) { IsBackground = true }.Start();
    }

    static void Send(NetworkStream stream, byte control, byte[] payload)
    {
        byte[] wire = KDPUtilities.EscapeFrame(KDPUtilities.BuildFrameBody(control, payload));
        lock (WriteLock) stream.Write(wire, 0, wire.Length);
    }

    static uint ReadUInt32(byte[] p, int at) { return (uint)(p[at] << 24 | p[at + 1] << 16 | p[at + 2] << 8 | p[at + 3]); }

    static void WriteUInt32(byte[] p, int at, uint v)
    {
        p[at] = (byte)(v >> 24); p[at + 1] = (byte)(v >> 16); p[at + 2] = (byte)(v >> 8); p[at + 3] = (byte)v;
    }
}

/*
 * Builds the two-byte END_MONITOR request, made of a size byte and the command byte. GetCommand
 * passes the filled buffer to CreateByteBuffer and stores the result in command.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    public class StopMonitorCmd : BaseClass
    {
        public const int CMD_LENGTH = 2;
        public byte[] command;
        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        unsafe struct pkt
        {
            [FieldOffset(0)]
            public fixed byte fixedBuffer[CMD_LENGTH];
            [FieldOffset(0)]
            public byte StructSize;
            [FieldOffset(1)]
            public byte msg;
        }

        public override unsafe byte[] GetCommand()
        {
            pkt e = new pkt();
            e.msg = (byte)PxlCommand;
            int nTemp = Marshal.SizeOf(typeof(pkt));
            e.StructSize = Convert.ToByte(nTemp);
            command = CreateByteBuffer(e.fixedBuffer, nTemp);
            return command;
        }
        public override PXL_Commands PxlCommand
        {
            get { return PXL_Commands.END_MONITOR; }
        }
    }
}

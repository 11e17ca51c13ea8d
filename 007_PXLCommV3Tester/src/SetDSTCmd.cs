/*
 * Builds the eleven-byte daylight-saving request: a size byte, the command, a flag, and the start
 * and stop values from the properties.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    public class SetDSTCmd : BaseClass
    {
        public const int CMD_LENGTH = 11;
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
            [FieldOffset(2)]
            public byte flag;
            /// <summary>
            /// The start and stop values sit unaligned at offsets 3 and 7, which Pack = 1 allows.
            /// They are copied in host byte order, and nothing here swaps them.
            /// </summary>
            [FieldOffset(3)]
            public uint start_dst;
            [FieldOffset(7)]
            public uint stop_dst;
        }

        public override unsafe byte[] GetCommand()
        {
            pkt e = new pkt();
            e.msg = (byte)PxlCommand;
            e.flag = Flag;
            e.start_dst = StartDST;
            e.stop_dst = StopDST;
            // The size is 11: one byte each for the size, the command and the flag, plus two
            // four-byte values.
            int nTemp = Marshal.SizeOf(typeof(pkt));
            e.StructSize = Convert.ToByte(nTemp);
            command = CreateByteBuffer(e.fixedBuffer, nTemp);
            return command;
        }
        public override PXL_Commands PxlCommand
        {
            get { return PXL_Commands.SET_DST; }
        }
        
        public byte Flag { set; get; }
        public UInt32 StartDST { set; get; }
        public UInt32 StopDST { set; get; }
    }
}

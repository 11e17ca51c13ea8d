/*
 * Builds the three-byte controller status request: a size byte, the command byte, and the
 * controller number taken from Controller. PxlNumber reads the same byte as a unit number.
 * RESPONSE_BUFF_SIZE matches the 70-byte buffer that CtlrStatusResponse uses to read the reply.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    public class CtlrStatusCmd : BaseClass
    {
        public const int CMD_LENGTH = 3;	// Length of the command packet
        public const byte RESPONSE_BUFF_SIZE = 70; // Size of the controller status response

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
            public byte ctlr;
        }

        public override unsafe byte[] GetCommand()
        {
            pkt e = new pkt();
            e.msg = (byte)PxlCommand;
            // The controller number goes out as the raw byte at offset 2. Nothing here checks its
            // range.
            e.ctlr = Controller;
            int nTemp = Marshal.SizeOf(typeof(pkt));
            // The size is 3: one byte each for the size, the command and the controller.
            e.StructSize = Convert.ToByte(nTemp);
            command = CreateByteBuffer(e.fixedBuffer, nTemp);
            return command;
        }

        public byte Controller { set; get; }
        /// <summary>
        /// This is a plain cast, so any byte value maps to a unit number, whether or not
        /// PxlUnitNumbers names it.
        /// </summary>
        public override PxlUnitNumbers PxlNumber { get { return (PxlUnitNumbers)Controller; } }
        public override PXL_Commands PxlCommand
        {
            get { return PXL_Commands.RPT_UNT_STATUS ;}
        }
    }
}

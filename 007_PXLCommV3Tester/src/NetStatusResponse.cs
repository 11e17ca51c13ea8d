/*
 * Decodes a 22-byte network status reply. The constructor rejects short packets, copies the first
 * 22 bytes into an overlay struct, checks the command byte, and then byte-swaps the counters and
 * the controller words. The properties read the swapped fields.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    public class NetStatusResponse : BaseResponse
    {
        /// <summary>
        /// The record is a 6-byte header plus four 32-bit words, for a total of 22 bytes.
        /// </summary>
        public const byte BUFF_SIZE = 22;

        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        unsafe struct PXLNetStatus
        {
            [FieldOffset(0)]
            public fixed byte fixedBuffer[BUFF_SIZE];
            [FieldOffset(0)]
            public byte RecordLength;
            [FieldOffset(1)]
            public byte Command;
            [FieldOffset(2)]
            public UInt16 net_faults;
            [FieldOffset(4)]
            public UInt16 num_naks;
            /// <summary>
            /// (22 - 6) / 4 gives exactly 4 entries, filling bytes 6 to 21.
            /// </summary>
            [FieldOffset(6)]
            public fixed UInt32 ctlrs_in_net[(BUFF_SIZE - 6) / 4];   // 6 bytes offset is the size of previous four fields
        };

        private PXLNetStatus m_eVt;

        bool is_swapped = false;    // flag that says bit swapping has already occurred

        /// <summary>Reads a network status reply as it came from the controller.</summary>
        public unsafe NetStatusResponse(byte[] packet)
        {
            // A packet shorter than 22 bytes is rejected. A longer one is cut down to its first 22
            // bytes.
            if (packet.Length < BUFF_SIZE)
                throw new ArgumentException("A network status reply is " + BUFF_SIZE + " bytes");
            fixed (byte* p = m_eVt.fixedBuffer)
            {
                byte[] record = new byte[BUFF_SIZE];
                Array.Copy(packet, record, BUFF_SIZE);
                CopyBuffer(record, p);
            }
            // The command byte is a single byte, so it can be checked before Swap. A reply with
            // any other command throws and is never swapped.
            if (!IsValid())
                throw new ArgumentException("Not a network status reply");
            Swap();
        }

        private unsafe void Swap()
        {
            // The guard keeps a second call from reversing the swapped fields back.
            if (is_swapped) return;
            m_eVt.net_faults = UInt16ByteSwapper.SwapBytes(m_eVt.net_faults);
            m_eVt.num_naks = UInt16ByteSwapper.SwapBytes(m_eVt.num_naks);
            fixed (PXLNetStatus* pTempStruct = &m_eVt)
            {
                // The loop runs over all four controller words.
                for (int i = 0; i < (BUFF_SIZE - 6) / 4; i++)
                    pTempStruct->ctlrs_in_net[i] = UInt32ByteSwapper.SwapBytes(pTempStruct->ctlrs_in_net[i]);
            }
            is_swapped = true;
        }

        //
        // Private helper methods.
        //
        private bool IsValid()
        {
            if (this.Command == PXL_Commands.RPT_NET_STATUS)
            {
                return true; // Controller is valid
            }
            return false;
        }

        //
        // Public accessor Properties  
        //
        public PXL_Commands Command
        {
            get { return (PXL_Commands)(m_eVt.Command); }
        }

        public byte RecordLength
        {
            get { return m_eVt.RecordLength; }
        }
        public UInt16 Naks
        {
            get { return m_eVt.num_naks; }
        }
        public UInt16 NetFaults
        {
            get { return m_eVt.net_faults; }
        }
        /// <summary>
        /// Only the first of the four controller words is exposed.
        /// </summary>
        public unsafe UInt32 ControllersInNet1
        {
            get
            {
                fixed (PXLNetStatus* pTempStruct = &m_eVt)
                {
                    return pTempStruct->ctlrs_in_net[0];
                }
            }
        }       
    }
}

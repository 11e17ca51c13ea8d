using System;

namespace PXLComm
{
    /// <summary>
    /// Class derived from EventArgs for sending Comm Event messages to GUI
    /// </summary>
    public class CommEventArgs : EventArgs
    {
        /// <summary>
        /// Readonly fixes the reference at construction; null is stored as given.
        /// </summary>
        public readonly string message;
        /// <summary>
        /// Constructor for CommEventArgs
        /// </summary>
        /// <param name="m_message">Message to send</param>
        public CommEventArgs(string m_message)
        {
            this.message = m_message;
        }
    }

    public class PXLPacketEventArgs : EventArgs
    {
        public readonly byte[] packetbuffer;
        public PXLPacketEventArgs(byte[] bytearray)
        {
            // The array is stored by reference, not copied, so later writes by the sender or any
            // handler show up in every holder of these args.
            this.packetbuffer = bytearray;
        }
    }
}

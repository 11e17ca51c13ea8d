using System;

namespace PXLCommV3Tester
{
    /// <summary>A tester command: the application packet it sends and the command byte it carries.</summary>
    public abstract class BaseClass
    {
        public abstract byte[] GetCommand();

        public abstract PXL_Commands PxlCommand { get; }

        public virtual PxlUnitNumbers PxlNumber { get { return PxlUnitNumbers.Undefined; } }

        /// <summary>Copies a command struct's fixed buffer into a new array.</summary>
        protected unsafe byte[] CreateByteBuffer(byte* pSource, int nLength)
        {
            byte[] buffer = new byte[nLength];
            for (int i = 0; i < nLength; i++)
            {
                buffer[i] = pSource[i];
            }
            return buffer;
        }
    }
}

/*
 * Reverses the two bytes of a 16-bit value by overlaying it on a two-byte buffer and exchanging
 * the bytes. For example, 0x1234 becomes 0x3412, and swapping twice returns the original.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    public class UInt16ByteSwapper
    {
        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        unsafe struct stVals
        {
            [FieldOffset(0)]
            public fixed byte fixedBuffer[2];
            [FieldOffset(0)]
            public UInt16 nValue;
        }

        public static unsafe UInt16 SwapBytes(UInt16 value)
        {
            stVals v = new stVals();
            v.nValue = value;
            byte b = v.fixedBuffer[0];
            v.fixedBuffer[0] = v.fixedBuffer[1];
            v.fixedBuffer[1] = b;
            return v.nValue;
        }
    }
}

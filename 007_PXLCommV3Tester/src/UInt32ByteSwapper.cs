/*
 * Reverses the four bytes of a 32-bit value through a byte overlay. For example, 0x11223344
 * becomes 0x44332211, and swapping twice restores the original.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    [StructLayout(LayoutKind.Explicit, Pack = 1)]
    public class UInt32ByteSwapper
    {
        [StructLayout(LayoutKind.Explicit, Pack = 1)]
        unsafe struct stVals
        {
            [FieldOffset(0)]
            public fixed byte fixedBuffer[4];
            [FieldOffset(0)]
            public UInt32 nValue;
        }

        public static unsafe UInt32 SwapBytes(UInt32 value)
        {
            stVals v = new stVals();
            v.nValue = value;
            // Two passes cover all four bytes: the first exchanges bytes 0 and 3, and the second
            // exchanges bytes 1 and 2.
            for (int i = 0; i < 2; i++)
            {
                byte b = v.fixedBuffer[i];
                v.fixedBuffer[i] = v.fixedBuffer[3 - i];
                v.fixedBuffer[3 - i] = b;
            }
            return v.nValue;
        }
    }
}

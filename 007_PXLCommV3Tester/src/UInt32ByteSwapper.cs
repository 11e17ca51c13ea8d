using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    /// <summary>
    /// Overlays four bytes on a UInt32 so the bytes can be read one at a time.
    /// </summary>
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
    }
}

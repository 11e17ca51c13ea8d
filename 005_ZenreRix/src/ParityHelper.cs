using System;

namespace ZenreRix
{
    /// <summary>
    /// Counts the set bits in a window that starts at ParityBitsStart (MSB = 0, in a value of
    /// nTotalBits bits) and spans ParityBitsQuantity bits.
    /// </summary>
    public class ParityHelper
    {
        public bool OddParity { get; set; }
        public int ParityBitsQuantity { get; set; }
        public int ParityBitsStart { get; set; }
        public bool ParityValue { get; set; }

        public ParityHelper(bool bIsOdd)
        {
            OddParity = bIsOdd;
        }
        public int GetNumberParity(ulong tmp, int nTotalBits)
        {
            ulong nC = 0;
            int nBits = 0;
            string strOut = "";
            string strLine = "";

            // The window stops at the value's last bit even if the quantity reaches further. A
            // quantity of 0 still counts one bit, because the break comes after the first count.
            for (int i = 0; i < nTotalBits; i++)
            {
                if (i >= ParityBitsStart)
                {
                    nBits++;
                    if (((tmp >> (nTotalBits - 1 - i)) & 1) > 0)
                    {
                        strOut += "[" + i.ToString() + "]1";
                        strLine += "1";
                    }
                    else
                    {
                        strOut += "[" + i.ToString() + "]0";
                        strLine += "0";
                    }
                    nC += ((tmp >> (nTotalBits - 1 - i)) & 1);
                    if (nBits >= ParityBitsQuantity) break;
                }
            }

            int nResult;
            // When OddParity is false, an odd count returns 1; when it is true, an odd count
            // returns 0. For example, 3 set bits give 1 and 0 respectively. Both paths write a
            // trace to the console on every call.
            if (!OddParity)
            {
                nResult = ((nC % 2) == 0 ? 0 : 1) == 0 ? 0 : 1;
                strOut = "ODD PARITY RESULT: " + strOut + " = " + nResult.ToString() + "  Bit count = " + nC.ToString();
                Console.WriteLine(strOut);
                Console.WriteLine(strLine);
                return nResult;
            }

            nResult = ((nC % 2) != 0 ? 0 : 1) == 0 ? 0 : 1;
            strOut = "EVEN PARITY RESULT: " + strOut + " = " + nResult.ToString() + "  Bit count = " + nC.ToString();
            Console.WriteLine(strOut);
            Console.WriteLine(strLine);
            return nResult;
        }
    }
}

/*
 * Gives the response classes pointer helpers for fixed buffers inside structs. CopyBuffer writes
 * every byte of a managed array to a raw target, and ClearBuffer writes zeros over a given number
 * of bytes. Neither helper knows the target's size, so each caller must make sure the target is
 * large enough.
 */
using System;
using System.Windows.Forms;

namespace PXLCommV3Tester
{
    public class BaseResponse
    {
        //
        // Fixed buffers in structs are bad.  
        // This is to help copy them around.
        //
        protected unsafe void CopyBuffer(byte[] source, byte* pTarget)
        {
            if ((source == null) || (pTarget == (byte*)0))
            {
                throw new ArgumentException();
            }
            // The copy length is the whole source array, so the target must hold at least that
            // many bytes. CtlrStatusResponse and NetStatusResponse cut packets down to their
            // buffer size before calling for this reason.
            int nCopyLen = source.Length;
            fixed (byte* p = source)
            {
                byte* pSource = p;
                byte* cp = pTarget;
                for (int i = 0; i < nCopyLen; i++)
                {
                    *cp = *pSource;
                    cp++;
                    pSource++;
                }
            }
        }
        protected unsafe void ClearBuffer(byte* pTarget, int nLen)
        {
            if (pTarget == (byte*)0)
            {
                throw new ArgumentException();
            }
            // A zero or negative length leaves the target untouched, because the loop never runs.
            int nClearLen = nLen;

            byte* cp = pTarget;
            for (int i = 0; i < nClearLen; i++)
            {
                *cp = (byte)0;
                cp++;
            }
        }
    }
}

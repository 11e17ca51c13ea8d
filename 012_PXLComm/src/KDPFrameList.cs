/*
 * Keeps a lock-guarded list of received byte-array frames and lets callers add, peek, remove and
 * search them by the byte at a given offset. Every member that reads or changes the list takes the
 * same lock on mutexframelist, so producers and searchers on different threads see one consistent
 * list. The lock is reentrant, which lets RemoveFirstMatchingControlByte call Remove and
 * DumpFrameList while it already holds the lock. Searches return the stored array itself and leave
 * it in the list, so a caller removes a handled frame afterwards with Remove, RemoveAt or
 * RemoveFirstMatchingControlByte. FindFrameAsync runs one search on a thread-pool thread and
 * reports a hit through a ManualResetEvent, while CheckPacket works on a raw packet rather than
 * the list. Most members catch exceptions, log them at Critical level and return false.
 */
using System;
using System.Collections.Generic;
using LanlaRen;
using System.Threading;
using System.Diagnostics;

namespace PXLComm
{
    public class KDPFrameList
    {
        /// <summary>
        /// Holds the frames in the order Add received them; it stays null for an instance made by
        /// the private constructor, which is why most members test it for null.
        /// </summary>
        List<byte[]> m_framelist;
        /// <summary>
        /// Overwritten by the public constructor with the caller's logger, so this class's messages
        /// go to the logger its owner passes in.
        /// </summary>
        ALBEDEXLogging m_Logger = new ALBEDEXLogging();
        public ALBEDEXLogging Logger { get { return m_Logger; } }

        /// <summary>
        /// Passed as the first argument of every LogThisMessageWithThreshold call here, so changing
        /// MessagesThreshold governs the flow and frame-dump messages, but not the exception
        /// messages logged through LogThisMessage.
        /// </summary>
        private ALBEDEXLogging._ALBEDEXLoggingThresholds m_enMessages = ALBEDEXLogging._ALBEDEXLoggingThresholds.BTN;
        public ALBEDEXLogging._ALBEDEXLoggingThresholds MessagesThreshold { get { return m_enMessages; } set { m_enMessages = value; } }

        /// <summary>
        /// Single lock object for every access to m_framelist; adds, removes and searches from
        /// different threads all serialize on it.
        /// </summary>
        object mutexframelist = new object();

        /// <summary>
        /// Leaves m_framelist null; the list methods then treat the list as empty or refuse the
        /// change.
        /// </summary>
        KDPFrameList() { }
        public KDPFrameList(ALBEDEXLogging logger)
        {
            m_Logger = logger;
            m_framelist = new List<byte[]>();
        }


        /// <summary>
        /// Takes the lock only for the read, so a Count or HasFrame result can be stale by the time
        /// the caller acts on it; the search methods re-check under the lock and report through
        /// their own return value.
        /// </summary>
        public int Count { get { lock (mutexframelist) { return m_framelist.Count; } } }
        public bool HasFrame { get { return (Count > 0); } }
        public void Clear()
        {
            lock (mutexframelist)
            {
                if (m_framelist != null)
                    m_framelist.Clear();
            }
        }
        /// <summary>
        /// Appends the array reference itself, without copying or checking its length, so a later
        /// Remove with the same array finds it; returns false only when the list is null or an
        /// exception is logged.
        /// </summary>
        public bool Add(byte[] frame)
        {
            // Captures the current method so the exception log line can name it; the other methods
            // use the same pattern.
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist == null)
                        return false;

                    m_framelist.Add(frame);
                    return true;
                }
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }
        /// <summary>
        /// Returns the stored array, not a copy, or null when the list is null or empty or the
        /// index is outside 0..Count-1; with 3 frames, Peek(3) gives null.
        /// </summary>
        public byte[] Peek(int index)
        {
            lock (mutexframelist)
            {
                if (m_framelist == null) return null;
                if (m_framelist.Count <= 0) return null;
                if (index < 0 || index > (m_framelist.Count - 1)) return null;

                return m_framelist[index];
            }
        }
        /// <summary>
        /// Treats a null or empty list as success whatever the index, so RemoveAt(5) on an empty
        /// list returns true; only an out-of-range index on a non-empty list returns false.
        /// </summary>
        public bool RemoveAt(int index)
        {
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist == null) return true;
                    if (m_framelist.Count <= 0) return true;
                    if (index < 0 || index > (m_framelist.Count - 1)) return false;

                    m_framelist.RemoveAt(index);
                    return true;
                }
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }
        /// <summary>
        /// List.Remove compares byte arrays by reference, so only the same array instance that was
        /// added (as handed back by Peek or a search) is removed, not an equal-content copy. A null
        /// or empty frame returns false, but a null or empty list returns true before that check.
        /// </summary>
        public bool Remove(byte[] frame)
        {
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist == null) return true;
                    if (m_framelist.Count <= 0) return true;
                    if (frame == null || frame.Length == 0) return false;

                    return m_framelist.Remove(frame);
                }
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }

        /// <summary>
        /// Bundles the search byte, its offset and the event into the single object argument that a
        /// thread-pool callback receives.
        /// </summary>
        public class FindFrameAsyncParams
        {
            public byte findbyte;
            public int findbyteoffset;
            public ManualResetEvent signalFound;
        }

        /// <summary>
        /// Queues one search and returns at once. The event is set only if a frame matches when the
        /// work item runs; if none matches at that moment, nothing here sets the event or searches
        /// again.
        /// </summary>
        public void FindFrameAsync(byte findbyte, int findbyteoffset, ManualResetEvent signalFound)
        {
            try
            {
                FindFrameAsyncParams findFrameAsyncParams = new FindFrameAsyncParams();
                findFrameAsyncParams.findbyte = findbyte;
                findFrameAsyncParams.findbyteoffset = findbyteoffset;
                findFrameAsyncParams.signalFound = signalFound;

                Logger.LogThisMessage($"KDPFrameList.FindFrameAsync() " +
                    $"STARTING ASYNC THREAD to call FindFrameAsyncThreadProc()",
                    ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                ThreadPool.QueueUserWorkItem(new WaitCallback(FindFrameAsyncThreadProc), findFrameAsyncParams);
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"KDPFrameList.FindFrameAsync() EXCEPTION = {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
            }
        }
        /// <summary>
        /// Runs on a thread-pool thread; exceptions are logged here because none would reach the
        /// caller that queued it.
        /// </summary>
        private void FindFrameAsyncThreadProc(object obj)
        {
            try
            {
                FindFrameAsyncParams findFrameAsyncParams = (FindFrameAsyncParams)obj;
                string strFindByte = KDPUtilities.GetHexString(findFrameAsyncParams.findbyte);
                Logger.LogThisMessage($"KDPFrameList.FindFrameAsyncThreadProc() " +
                    $"CALLING FindFrameWithControlOrCommandByte() to " +
                    $"SEARCH FOR FRAME with findbyte = {strFindByte}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                // A found frame replaces this buffer through ref but is then dropped; the caller
                // learns only that a match exists and fetches the frame with GetFrame or a search.
                byte[] outframe = new byte[256];
                if (FindFrameWithControlOrCommandByte(findFrameAsyncParams.findbyte, findFrameAsyncParams.findbyteoffset, ref outframe))
                {
                    Logger.LogThisMessage($"KDPFrameList.FindFrameAsyncThreadProc() " +
                        $"FOUND FRAME! SETTING MANUALRESETEVENT TO SIGNAL CALLER",
                    ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                    findFrameAsyncParams.signalFound.Set();
                }

            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"KDPFrameList.FindFrameAsyncThreadProc() " +
                    $"EXCEPTION = {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
            }
        }

        /// <summary>
        /// Synchronous counterpart of FindFrameAsync: the same search, with the matching frame
        /// handed back through outframe; outframe is left unchanged when false is returned.
        /// </summary>
        public bool GetFrame(byte findbyte, int findbyteoffset, ref byte[] outframe)
        {
            try
            {
                Logger.LogThisMessage($"KDPFrameList.GetFrame() " +
                    $"CALLING FindFrameWithControlOrCommandByte()",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                if (FindFrameWithControlOrCommandByte(findbyte, findbyteoffset, ref outframe))
                {
                    return true;
                }

                return false;
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"KDPFrameList.GetFrame() " +
                    $"EXCEPTION = {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }

        /// <summary>
        /// Scans frames in insertion order under the lock and returns the first whose byte at
        /// findbyteoffset equals findbyte, storing that same array in outframe without removing it.
        /// If a frame checked before any match has no byte at findbyteoffset, the index throws, the
        /// catch logs it, and the search ends with false even if a later frame would match.
        /// </summary>
        public bool FindFrameWithControlOrCommandByte(byte findbyte, int findbyteoffset, ref byte[] outframe)
        {
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist == null) return false;
                    if (m_framelist.Count <= 0) return false;

                    Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                        $"Iterating through frame list",
                    ALBEDEXLogging._ALBEDEXLoggingLevel.Verbose, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                    int count = 0;
                    foreach (byte[] frame in m_framelist)
                    {
                        string strFrame = KDPUtilities.GetHexString(frame, frame.Length);
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                            $"Processing frame {count.ToString()} = {strFrame}",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Verbose, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                        count++;

                        string strFindByte = KDPUtilities.GetHexString(findbyte);
                        string strFrameByte = KDPUtilities.GetHexString(frame[findbyteoffset]);
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                            $"comparing input byte = {strFindByte} to frame byte = {strFrameByte}",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Verbose, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                        if (findbyte == frame[findbyteoffset])
                        {
                            Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                                $"SUCCESS; returning frame = {strFrame}",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.Verbose, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                            outframe = frame;
                            return true;
                        }
                    }
                }
                return false;
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }

        /// <summary>
        /// Same first-match scan as FindFrameWithControlOrCommandByte, with the offset fixed at 2
        /// (the command byte in the layout noted in CheckPacket) and its log lines at Detailed
        /// rather than Verbose level. Frames {AF 01 30} and {AF 02 31} searched for 0x31 return the
        /// second.
        /// </summary>
        public bool FindCommandByte(byte commandbyte, ref byte[] outframe)
        {
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist == null) return false;
                    if (m_framelist.Count <= 0) return false;

                    Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                        $"Iterating through frame list",
                    ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                    int count = 0;
                    foreach (byte[] frame in m_framelist)
                    {
                        string strFrame = KDPUtilities.GetHexString(frame, frame.Length);
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                            $"Processing frame {count.ToString()} = {strFrame}",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                        count++;

                        string strFindByte = KDPUtilities.GetHexString(commandbyte);
                        string strFrameByte = KDPUtilities.GetHexString(frame[2]);
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                            $"comparing input command byte = {strFindByte} to frame command byte = {strFrameByte}",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                        if (commandbyte == frame[2])
                        {
                            Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}() " +
                                $"SUCCESS; returning frame = {strFrame}",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                            outframe = frame;
                            return true;
                        }
                    }
                }
                return false;
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }

        /// <summary>
        /// Removes only the first frame whose byte 1 equals controlbyte, then logs what remains. An
        /// empty list returns true as if the removal had succeeded, while a non-empty list with no
        /// match returns false.
        /// </summary>
        public bool RemoveFirstMatchingControlByte(byte controlbyte)
        {
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist.Count <= 0)
                    {
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}(): " +
                            $"frame list is EMPTY",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                        return true;
                    }

                    for (int i = 0; i < m_framelist.Count; i++)
                    {
                        byte[] frame = m_framelist[i];
                        if (controlbyte == frame[1])
                        {
                            Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}(): " +
                                $"removing matching entry from frame list",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                            // Remove and DumpFrameList take mutexframelist again; this thread
                            // already holds it and C# locks are reentrant, so neither blocks.
                            // Returning right after keeps the for loop from going on over a list
                            // that has just shrunk.
                            Remove(frame);
                            DumpFrameList();
                            return true;
                        }
                    }

                }
                return false;
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }

        /// <summary>
        /// Works on a raw packet, not the stored list: finds every 0xAF byte and reports the offset
        /// of the first one whose next byte equals searchbyte; searchbyteoffset is -1 on every
        /// false return. Packet {AF 05 10 AF 07} with searchbyte 0x07 gives positions 0 and 3; byte
        /// 1 is 05 and byte 4 is 07, so it returns true with offset 4.
        /// </summary>
        public bool CheckPacket(ref byte[] receivedpacket, byte searchbyte, ref int searchbyteoffset)
        {
            StackFrame frm = new StackFrame();

            /* FRAME[0] = $af
             * FRAME[1] = Control Byte
             * FRAME[2] = Command Byte
             */

            searchbyteoffset = -1;
            byte nullByte = 0;
            try
            {
                // A packet whose first byte is zero is rejected like a null or empty one, before
                // any scan.
                if ((receivedpacket == null) || (receivedpacket.Length == 0) || (nullByte == receivedpacket[0]))
                {
                    Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}(): null or empty packet detected",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                    return false;
                }

                // First find occurence of '$af' within packet:
                int[] adpos = new int[100];
                // Positions go into a fixed array of 100, so a packet with more than 100 0xAF
                // bytes throws on the store, and the outer catch logs that and returns false.
                int numberofadbytes = 0;
                for (int i = 0; i < receivedpacket.Length; i++)
                {
                    if (0xAF == receivedpacket[i])
                    {
                        // This is a match
                        adpos[numberofadbytes] = i;
                        numberofadbytes++;
                    }
                }

                // Now check every position where we found a valid target byte
                // and verify that it is in the right packet location
                for (int i = 0; i < numberofadbytes; i++)
                {
                    int j = adpos[i];
                    // An 0xAF in the last position has no following byte; the index throws and
                    // this empty catch moves on to the next position instead of ending the whole
                    // check.
                    try
                    {
                        if (searchbyte == receivedpacket[j + 1]) // Control byte follows the $af byte
                        {
                            searchbyteoffset = (j + 1);
                            return true;
                        }
                    }
                    catch { }
                }
                return false;
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
                return false;
            }
        }

        /// <summary>
        /// Logs each frame in hex at Detailed level through the threshold, or a single line when
        /// the list is empty; called after a removal to show what remains.
        /// </summary>
        void DumpFrameList()
        {
            StackFrame frm = new StackFrame();

            try
            {
                lock (mutexframelist)
                {
                    if (m_framelist.Count <= 0)
                    {
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}(): frame list is EMPTY",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                        return;
                    }

                    Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}(): dumping frame list",
                        ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                    for (int i = 0; i < m_framelist.Count; i++)
                    {
                        byte[] frame = m_framelist[i];
                        Logger.LogThisMessageWithThreshold(MessagesThreshold, $"{frm.GetMethod()?.ToString()}(): Frame[{i.ToString()}] = {KDPUtilities.GetHexString(frame, frame.Length)}",
                            ALBEDEXLogging._ALBEDEXLoggingLevel.Detailed, ALBEDEXLogging.GalribexLoggers.KDP_Flow);
                    }
                }
            }
            catch (Exception exc)
            {
                Logger.LogThisMessage($"{frm.GetMethod()?.ToString()}() exception: {exc.ToString()}",
                ALBEDEXLogging._ALBEDEXLoggingLevel.Critical, ALBEDEXLogging.GalribexLoggers.KDP_Log);
            }
        }
    }
}

/*
 * Covers KDPQueue capacity and the frame parser. The parser takes a buffer and a fill count by
 * ref, queues each complete frame it finds, returns how many it queued and leaves only the
 * unparsed bytes counted in offset.
 */
using LanlaRen;
using Xunit;

namespace PXLComm.Tests
{
    public class KDPUtilitiesTests
    {
        private static KDPQueue NewQueue(int capacity = 10)
        {
            var queue = new KDPQueue();
            queue.CreateQueue(capacity, "test", new ALBEDEXLogging(), ALBEDEXLogging._ALBEDEXLoggingThresholds.enLogNone);
            return queue;
        }

        [Fact]
        public void FullQueueRefusesAnItemAndKeepsItsCount()
        {
            var queue = NewQueue(1);
            // With capacity 1, the second Enqueue returns false, and the first item stays queued,
            // unchanged.
            Assert.True(queue.Enqueue("first"));
            Assert.False(queue.Enqueue("second"));
            Assert.Equal(1, queue.Count);
            Assert.Equal("first", queue.Dequeue());
        }

        [Fact]
        public void SplitFrameWithAnEscapedByteIsQueuedOnceComplete()
        {
            // An application frame whose payload holds the framing character itself.
            byte[] wire = KDPUtilities.EscapeFrame(KDPUtilities.BuildFrameBody(0xC0, new byte[] { 0x03, 0xAF, 0x05 }));
            // 0xAE shows that escaping changed the payload byte on the wire.
            Assert.Contains((byte)0xAE, wire);
            var queue = NewQueue();
            byte[] buf = new byte[64];
            int offset = 0;

            // Garbage, then the first half of the frame.
            buf[offset++] = 0x55;
            int half = wire.Length / 2;
            System.Array.Copy(wire, 0, buf, offset, half);
            offset += half;
            Assert.Equal(0, KDPUtilities.ParseBufferForKDPFrames(ref buf, ref offset, queue, new ALBEDEXLogging(), 0));
            // The leading garbage byte is dropped, and the half frame is kept at the start of the
            // buffer with offset = half, waiting for more bytes.
            Assert.Equal(half, offset);

            System.Array.Copy(wire, half, buf, offset, wire.Length - half);
            offset += wire.Length - half;
            Assert.Equal(1, KDPUtilities.ParseBufferForKDPFrames(ref buf, ref offset, queue, new ALBEDEXLogging(), 0));
            // The completed frame is consumed, so nothing is left and offset returns to 0.
            Assert.Equal(0, offset);
            // The queued frame begins with the framing byte, then 0xC0, then the payload with its
            // 0xAF restored.
            Assert.Equal(new byte[] { 0xAF, 0xC0, 0x03, 0xAF, 0x05 }, (byte[])queue.Dequeue());
        }

        [Fact]
        public void FrameWithABadCrcIsDropped()
        {
            byte[] wire = KDPUtilities.EscapeFrame(KDPUtilities.BuildFrameBody(0x00, new byte[] { 0x07 }));
            // Flips the lowest bit of the byte before the last, so the frame no longer checks. The
            // parser returns 0 and queues nothing.
            wire[wire.Length - 2] ^= 0x01;
            var queue = NewQueue();
            int offset = wire.Length;
            Assert.Equal(0, KDPUtilities.ParseBufferForKDPFrames(ref wire, ref offset, queue, new ALBEDEXLogging(), 0));
            Assert.Equal(0, queue.Count);
        }
    }
}

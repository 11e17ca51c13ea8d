/*
 * Checks that disposing a ManagedEventHandlerWrapper detaches its handler by attaching a zero
 * pointer before disposing it, recording the order through a handler subclass. It also checks that
 * the handler ends up disposed even when that detaching Attach throws.
 */
using System;
using System.Collections.Generic;
using ActiveGuardManaged;
using VMS.Shared;
using Xunit;

namespace ActiveGuardManaged.Tests
{
    public class ManagedEventHandlerWrapperTests
    {
        private class RecordingHandler : ManagedEventHandler
        {
            public readonly List<string> Calls = new List<string>();
            public bool ThrowOnAttach;
            /// <summary>
            /// Starts from a nonzero pointer, so the zero check after Dispose shows the pointer
            /// really was cleared.
            /// </summary>
            public RecordingHandler() : base(new IntPtr(42)) { }
            public override void Attach(IntPtr pointer)
            {
                Calls.Add("Attach " + pointer);
                // Throws before base.Attach runs, so the base never detaches; the second test then
                // shows that disposal still happens.
                if (ThrowOnAttach) throw new InvalidOperationException("native failure");
                base.Attach(pointer);
            }
            public override void Dispose() { Calls.Add("Dispose"); base.Dispose(); }
        }

        [Fact]
        public void DisposeDetachesThenDisposesTheHandler()
        {
            var native = new RecordingHandler();
            new ManagedEventHandlerWrapper(native, 1).Dispose();
            // "Attach 0" is IntPtr.Zero concatenated into the string. Detach must come before
            // Dispose.
            Assert.Equal(new[] { "Attach 0", "Dispose" }, native.Calls);
            Assert.Equal(IntPtr.Zero, native.Pointer);
        }

        [Fact]
        public void HandlerIsDisposedEvenWhenAttachThrows()
        {
            var native = new RecordingHandler { ThrowOnAttach = true };
            Assert.Throws<InvalidOperationException>(() => new ManagedEventHandlerWrapper(native, 1).Dispose());
            Assert.True(native.IsDisposed);
        }
    }
}

// Stand-in for the native ActiveGuard service handler types, which are outside native code that
// no registry serves. Only what 001 needs: the handler interface (its members are unknown and
// 001 uses none) and the native event handler that the wrapper attaches and disposes.
using System;

namespace ActiveGuard.Service
{
    public interface IActiveGuardServiceHandler
    {
    }
}

namespace VMS.Shared
{
    /// <summary>Holds the native pointer it is attached to; Dispose releases it.</summary>
    public class ManagedEventHandler : IDisposable
    {
        public IntPtr Pointer { get; private set; }
        public bool IsDisposed { get; private set; }

        public ManagedEventHandler(IntPtr pointer)
        {
            Pointer = pointer;
        }

        public virtual void Attach(IntPtr pointer)
        {
            if (IsDisposed) throw new ObjectDisposedException(nameof(ManagedEventHandler));
            Pointer = pointer;
        }

        public virtual void Dispose()
        {
            IsDisposed = true;
        }
    }
}

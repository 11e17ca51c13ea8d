/*
 * Wraps a native event handler object and releases it on dispose: the handler is first given a
 * zero pointer through Attach, then disposed.
 */
namespace ActiveGuardManaged
{
    using System;
    using System.Runtime.ExceptionServices;
    using ActiveGuard.Service;

    public partial class ManagedEventHandlerWrapper : IDisposable, IActiveGuardServiceHandler
    {
        private readonly VMS.Shared.ManagedEventHandler m_pNativeHandler;
        private int m_nServiceId;

        private void ResetNativePointer()
        {
            m_pNativeHandler.Attach(IntPtr.Zero);
        }

        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool bDisposing)
        {
            // Work is done only on the explicit Dispose path, not from a finalizer.
            if (bDisposing)
            {
                try
                {
                    m_pNativeHandler.Attach(IntPtr.Zero);
                }
                finally
                {
                    // Being in finally, the handler is disposed even when Attach throws.
                    m_pNativeHandler.Dispose();
                }
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}

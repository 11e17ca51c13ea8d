/*
 * Stores the native event handler and service id given at construction in this class's fields.
 */
namespace ActiveGuardManaged
{
    public partial class ManagedEventHandlerWrapper
    {
        public ManagedEventHandlerWrapper(VMS.Shared.ManagedEventHandler pNativeHandler, int nServiceId)
        {
            m_pNativeHandler = pNativeHandler;
            m_nServiceId = nServiceId;
        }
    }
}

using System;
using ActiveGuardManaged;
using VMS.Shared;

// Makes a wrapper on a stand-in native handler and disposes it.
class Program
{
    static void Main()
    {
        var native = new ManagedEventHandler(new IntPtr(0x1234));
        using (new ManagedEventHandlerWrapper(native, 7))
            Console.WriteLine("attached to 0x{0:X}", native.Pointer.ToInt64());
        Console.WriteLine("after Dispose: pointer 0x{0:X}, handler disposed: {1}", native.Pointer.ToInt64(), native.IsDisposed);
    }
}

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace VMwareHorizonClientController
{
    /// <summary>
    /// Embedded interop type: the runtime matches it to the real COM interface by this GUID, so the
    /// GUID and member order must stay as declared.
    /// </summary>
    [TypeIdentifier]
    [Guid("6B284940-BC44-4CD8-A8CD-8834C6C410BE")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IVMwareHorizonClient4 : IVMwareHorizonClient3
    {
        /// <summary>
        /// Methods run through the COM vtable in declaration order; reordering or inserting members
        /// breaks every call after that point.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unadvise();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Advise2([In] [MarshalAs(UnmanagedType.IUnknown)] object events, [In] VmwHorizonClientAdviseFlags flags);

        /// <summary>
        /// The returned api object is obtained as IUnknown and must be cast to the channel
        /// interface before use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RegisterVirtualChannelConsumer2([In] Array channels, [In] [MarshalAs(UnmanagedType.IUnknown)] object eventsObject, [MarshalAs(UnmanagedType.IUnknown)] out object api);
    }
    [TypeIdentifier]
    [Guid("14F01CAB-3833-4E7C-BD99-61E38498EFA2")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IVMwareHorizonClientChannelDef
    {
        [DispId(1)]
        string name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(2)]
        uint options
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}

/*
 * Brings a disk online or offline; both calls return their HRESULT rather than throwing.
 */
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    [ComImport]
    [Guid("90681B1D-6A7F-48e8-9061-31B7AA125322")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsDiskOnline
    {
        [PreserveSig]
        int Online();

        [PreserveSig]
        int Offline();
    }
}

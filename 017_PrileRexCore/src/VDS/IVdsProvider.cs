/*
 * Reads a VDS provider's properties, returning the HRESULT instead of throwing on failure.
 */
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    [ComImport]
    [Guid("10c5e575-7984-4e81-a56b-431f5f92ae42")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsProvider
    {
        [PreserveSig]
        int GetProperties(out VdsProviderProperties properties);
    }
}

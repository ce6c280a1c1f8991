using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    /// <summary>
    /// With PreserveSig, a failing HRESULT from CreatePartitionEx is returned as the status code.
    /// </summary>
    [ComImport]
    [Guid("9882f547-cfc3-420b-9750-00dfbec50662")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsCreatePartitionEx
    {
        [PreserveSig]
        int CreatePartitionEx(
            ulong ullOffset,
            ulong ullSize,
            uint ulAlign,
            ref VdsCreatePartitionParameters para,
            out IVdsAsync Async);
    }
}

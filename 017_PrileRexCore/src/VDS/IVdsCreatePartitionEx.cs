using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    /// <summary>
    /// Without PreserveSig, a failing HRESULT from CreatePartitionEx surfaces as an exception.
    /// </summary>
    [ComImport]
    [Guid("9882f547-cfc3-420b-9750-00dfbec50662")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsCreatePartitionEx
    {
        int CreatePartitionEx(
            ulong ullOffset,
            ulong ullSize,
            uint ulAlign,
            ref VdsCreatePartitionParameters para,
            out IVdsAsync Async);
    }
}

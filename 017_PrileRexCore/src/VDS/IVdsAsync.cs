using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    /// <summary>
    /// Without PreserveSig, a failing HRESULT from Cancel or Wait raises an exception.
    /// </summary>
    [ComImport]
    [Guid("d5d23b6d-5a55-4492-9889-397a3c2d2dbc")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsAsync
    {
        int Cancel();

        int Wait(
            out int Result, 
            out VdsAsyncOutput AsyncOut);
    }
}

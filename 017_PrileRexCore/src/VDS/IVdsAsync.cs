using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    /// <summary>
    /// With PreserveSig, Cancel and Wait return their HRESULT rather than raising an exception.
    /// </summary>
    [ComImport]
    [Guid("d5d23b6d-5a55-4492-9889-397a3c2d2dbc")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsAsync
    {
        [PreserveSig]
        int Cancel();

        [PreserveSig]
        int Wait(
            out int Result, 
            out VdsAsyncOutput AsyncOut);
    }
}

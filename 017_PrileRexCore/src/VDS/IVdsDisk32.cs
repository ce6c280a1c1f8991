/*
 * COM disk interface whose methods all return their HRESULT instead of throwing. It shares its
 * GUID with IVdsDisk64 and differs only in the struct that GetProperties fills, so the same object
 * can be cast to either.
 */
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    [ComImport]
    [Guid("07e5c822-f00c-47a1-8fce-b244da56fd06")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsDisk32
    {
        [PreserveSig]
        int GetProperties(out VdsDiskProperties32 properties);

        [PreserveSig]
        int GetPack(out IVdsPack pack);

        [PreserveSig]
        int GetIdentificationData(out VdsLunInformation data);

        [PreserveSig]
        int QueryExtents(ref VdsDiskExtent ExtentArray, out int NumberOfExtents);

        [PreserveSig]
        int ConvertStyle(VdsPartitionStyle style);
    }
}

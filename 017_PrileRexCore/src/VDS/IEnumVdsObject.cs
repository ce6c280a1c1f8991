/*
 * COM enumerator over VDS objects. PreserveSig makes each method return its HRESULT instead of
 * throwing, so callers must check it. Next hands back an IUnknown, and fetched reports how many
 * objects came back.
 */
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    [ComImport]
    [Guid("118610b7-8d94-4030-b5b8-500889788e4e")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IEnumVdsObject
    {
        [PreserveSig]
        int Next(int count, [MarshalAs(UnmanagedType.IUnknown)] out object iface, out int fetched);

        [PreserveSig]
        int Skip(int count);

        [PreserveSig]
        int Reset();

        [PreserveSig]
        int Clone(out IEnumVdsObject clonedEnumerator);
    }
}

using System;
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    /// <summary>
    /// Member order must match the native vtable. Reordering, inserting or removing members
    /// misroutes calls.
    /// </summary>
    [ComImport]
    [Guid("6e6f6b40-977c-4069-bddd-ac710059f8c0")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsAdvancedDisk
    {
        /// <summary>
        /// Where a member lacks PreserveSig, the runtime turns a failing HRESULT into an
        /// exception.
        /// </summary>
        int GetPartitionProperties(
            ulong ullOffset,
            out VdsPartitionProp PartitionProp);

        /// <summary>
        /// The native side allocates the array of NumberOfPartitions partition entries and hands
        /// back its pointer; the caller reads the entries and frees it with Marshal.FreeCoTaskMem.
        /// </summary>
        int QueryPartitions(
            out IntPtr PartitionPropArray, 
            out int NumberOfPartitions);

        /// <summary>
        /// The returned IVdsAsync must be waited on before the partition can be relied on.
        /// </summary>
        [PreserveSig]
        int CreatePartition(
            ulong ullOffset,
            ulong ullSize,
            ref VdsCreatePartitionParameters para,
            out IVdsAsync Async);
        
        int DeletePartition(
            ulong  ullOffset, 
            bool   bForce, 
            bool   bForceProtected);
        
        int ChangeAttributes(
            ulong ullOffset,
            ref ChangeAttributesParameter para);
        
        int AssignDriveLetter(
            ulong ullOffset,
            char wcLetter);
        
        int DeleteDriveLetter(
            ulong ullOffset,
            char wcLetter);
        
        int GetDriveLetter(
            ulong ullOffset,
            ref char pwcLetter);
        
        int FormatPartition(
            ulong ullOffset,
            VdsFileSystemType type,
            [MarshalAs(UnmanagedType.LPWStr)] string pwszLabel,
            uint dwUnitAllocationSize,
            bool bForce,
            bool bQuickFormat,
            bool bEnableCompression,
            out IVdsAsync operation);
        
        /// <summary>
        /// Clean wipes the disk; the operation completes through the returned IVdsAsync.
        /// </summary>
        int Clean(
            bool bForce,
            bool bForceOEM, 
            bool bFullClean,
            out IVdsAsync operation);
    }
}

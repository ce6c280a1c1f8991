using System;
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    // The Virtual Disk Service (vds.h) interfaces, coclass, structures and enums that VirtualDisk
    // uses to partition and format a newly attached VHDX. Methods are declared in vtable order up
    // to the last one called; all return the HRESULT ([PreserveSig]). COM and the VDS service
    // exist only on Windows.

    /// <summary>VDS_PARTITION_STYLE.</summary>
    internal enum VdsPartitionStyle
    {
        Unknown = 0,
        MBR = 1,
        GPT = 2,
    }

    /// <summary>VDS_FILE_SYSTEM_TYPE.</summary>
    internal enum VdsFileSystemType
    {
        Unknown = 0,
        RAW = 1,
        FAT = 2,
        FAT32 = 3,
        NTFS = 4,
        CDFS = 5,
        UDF = 6,
        EXFAT = 7,
        CSVFS = 8,
        REFS = 9,
    }

    /// <summary>VDS_QUERY_PROVIDER_FLAG: which providers QueryProviders returns.</summary>
    [Flags]
    internal enum VdsProviderMask : uint
    {
        Software = 0x1,
        Hardware = 0x2,
        VirtualDisk = 0x4,
    }

    /// <summary>VDS_PROVIDER_FLAG.</summary>
    [Flags]
    internal enum VdsProviderFlag : uint
    {
        VDS_PF_DYNAMIC = 0x00000001,
        VDS_PF_INTERNAL_HARDWARE_PROVIDER = 0x00000002,
        VDS_PF_ONE_DISK_ONLY_PER_LUN = 0x00000004,
        VDS_PF_ONE_PARTITION_ONLY_PER_LUN = 0x00000008,
        VDS_PF_VOLUME_SPACE_MUST_BE_CONTIGUOUS = 0x00000010,
        VDS_PF_SUPPORT_MIRROR = 0x00000020,
        VDS_PF_SUPPORT_RAID5 = 0x00000040,
        VDS_PF_SUPPORT_DYNAMIC_1394 = 0x20000000,
        VDS_PF_SUPPORT_FAULT_TOLERANT = 0x40000000,
        VDS_PF_SUPPORT_DYNAMIC = 0x80000000,
    }

    /// <summary>VDS_PROVIDER_PROP.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    internal struct VdsProviderProperties
    {
        public Guid Id;
        [MarshalAs(UnmanagedType.LPWStr)] public string Name;
        public Guid VersionId;
        [MarshalAs(UnmanagedType.LPWStr)] public string Version;
        public int Type;
        public VdsProviderFlag Flags;
        public uint StripeSizeFlags;
        public short RebuildPriority;
    }

    /// <summary>VDS_DISK_PROP as laid out for a 32-bit process.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    internal struct VdsDiskProperties32
    {
        public Guid Id;
        public int Status;
        public int ReserveMode;
        public int Health;
        public uint DeviceType;
        public uint MediaType;
        public ulong Size;
        public uint BytesPerSector;
        public uint SectorsPerTrack;
        public uint TracksPerCylinder;
        public uint Flags;
        public int BusType;
        public VdsPartitionStyle PartitionStyle;
        /// <summary>The disk GUID (GPT), or the signature in its first four bytes (MBR).</summary>
        public Guid DiskGuid;
        [MarshalAs(UnmanagedType.LPWStr)] public string DiskAddress;
        [MarshalAs(UnmanagedType.LPWStr)] public string Name;
        [MarshalAs(UnmanagedType.LPWStr)] public string FriendlyName;
        [MarshalAs(UnmanagedType.LPWStr)] public string AdaptorName;
        [MarshalAs(UnmanagedType.LPWStr)] public string DevicePath;
    }

    /// <summary>VDS_DISK_PROP as laid out for a 64-bit process (the same fields; pointers are 8 bytes).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    internal struct VdsDiskProperties64
    {
        public Guid Id;
        public int Status;
        public int ReserveMode;
        public int Health;
        public uint DeviceType;
        public uint MediaType;
        public ulong Size;
        public uint BytesPerSector;
        public uint SectorsPerTrack;
        public uint TracksPerCylinder;
        public uint Flags;
        public int BusType;
        public VdsPartitionStyle PartitionStyle;
        public Guid DiskGuid;
        [MarshalAs(UnmanagedType.LPWStr)] public string DiskAddress;
        [MarshalAs(UnmanagedType.LPWStr)] public string Name;
        [MarshalAs(UnmanagedType.LPWStr)] public string FriendlyName;
        [MarshalAs(UnmanagedType.LPWStr)] public string AdaptorName;
        [MarshalAs(UnmanagedType.LPWStr)] public string DevicePath;
    }

    /// <summary>VDS_LUN_INFORMATION; the string and array members are left as pointers.</summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct VdsLunInformation
    {
        public uint Version;
        public byte DeviceType;
        public byte DeviceTypeModifier;
        public int CommandQueueing;
        public int BusType;
        public IntPtr VendorId;
        public IntPtr ProductId;
        public IntPtr ProductRevision;
        public IntPtr SerialNumber;
        public Guid DiskSignature;
        public uint DeviceIdDescriptorVersion;
        public uint DeviceIdDescriptorCount;
        public IntPtr DeviceIdDescriptorIdentifiers;
        public uint InterconnectCount;
        public IntPtr Interconnects;
    }

    /// <summary>The MBR member of CREATE_PARTITION_PARAMETERS.</summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct partition
    {
        public byte partitionType;
        [MarshalAs(UnmanagedType.U1)] public bool bootIndicator;
    }

    /// <summary>CREATE_PARTITION_PARAMETERS: the style, then the MBR or GPT member (88 bytes for GPT).</summary>
    [StructLayout(LayoutKind.Explicit, Size = 96)]
    internal struct VdsCreatePartitionParameters
    {
        [FieldOffset(0)] public VdsPartitionStyle style;
        [FieldOffset(8)] public partition MbrPartInfo;
        [FieldOffset(8)] public Guid GptPartitionType;
        [FieldOffset(24)] public Guid GptPartitionId;
        [FieldOffset(40)] public ulong GptAttributes;
    }

    /// <summary>CHANGE_ATTRIBUTES_PARAMETERS.</summary>
    [StructLayout(LayoutKind.Explicit, Size = 16)]
    internal struct ChangeAttributesParameter
    {
        [FieldOffset(0)] public VdsPartitionStyle style;
        [FieldOffset(8)] public byte MbrBootIndicator;
        [FieldOffset(8)] public ulong GptAttributes;
    }

    /// <summary>VDS_ASYNC_OUTPUT: the type, then the offset and volume of a created partition (or an interface pointer).</summary>
    [StructLayout(LayoutKind.Explicit, Size = 32)]
    internal struct VdsAsyncOutput
    {
        [FieldOffset(0)] public int type;
        [FieldOffset(8)] public ulong ullOffset;
        [FieldOffset(8)] public IntPtr pUnknown;
        [FieldOffset(16)] public Guid volumeId;
    }

    /// <summary>The VDS loader coclass (CLSID_VdsLoader).</summary>
    [ComImport]
    [Guid("9C38ED61-D565-4728-AEEE-C80952F0ECDE")]
    internal class VdsServiceLoader
    {
    }

    [ComImport]
    [Guid("e0393303-90d4-4a97-ab71-e9b671ee2729")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsServiceLoader
    {
        [PreserveSig]
        int LoadService([In, MarshalAs(UnmanagedType.LPWStr)] string pwszMachineName, out IVdsService ppService);
    }

    [ComImport]
    [Guid("0818a8ef-9ba9-40d8-a6f9-e22833cc771e")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsService
    {
        [PreserveSig]
        int IsServiceReady();

        [PreserveSig]
        int WaitForServiceReady();

        [PreserveSig]
        int GetProperties(out IntPtr pServiceProp);

        [PreserveSig]
        int QueryProviders(VdsProviderMask masks, out IEnumVdsObject ppEnum);

        [PreserveSig]
        int QueryMaskedDisks(out IEnumVdsObject ppEnum);

        [PreserveSig]
        int QueryUnallocatedDisks(out IEnumVdsObject ppEnum);

        [PreserveSig]
        int GetObject(Guid objectId, int type, [MarshalAs(UnmanagedType.IUnknown)] out object ppObjectUnk);

        [PreserveSig]
        int QueryDriveLetters(char wcFirstLetter, uint count, IntPtr pDriveLetterPropArray);

        [PreserveSig]
        int QueryFileSystemTypes(out IntPtr ppFileSystemTypeProps, out int plNumberOfFileSystems);

        [PreserveSig]
        int Reenumerate();

        [PreserveSig]
        int Refresh();
    }

    [ComImport]
    [Guid("9aa58360-ce33-4f92-b658-ed24b14425b8")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsSwProvider
    {
        [PreserveSig]
        int QueryPacks(out IEnumVdsObject ppEnum);

        [PreserveSig]
        int CreatePack(out IVdsPack ppPack);
    }

    [ComImport]
    [Guid("3b69d7f5-9d94-4648-91ca-79939ba263bf")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsPack
    {
        [PreserveSig]
        int GetProperties(out IntPtr pPackProp);

        [PreserveSig]
        int GetProvider(out IVdsProvider ppProvider);

        [PreserveSig]
        int QueryVolumes(out IEnumVdsObject ppEnum);

        [PreserveSig]
        int QueryDisks(out IEnumVdsObject ppEnum);

        [PreserveSig]
        int CreateVolume(int type, IntPtr pInputDiskArray, int lNumberOfDisks, uint ulStripeSize, out IVdsAsync ppAsync);

        [PreserveSig]
        int AddDisk(Guid DiskId, VdsPartitionStyle PartitionStyle, [MarshalAs(UnmanagedType.Bool)] bool bAsHotSpare);
    }

    [ComImport]
    [Guid("ee2d5ded-6236-4169-931d-b9778ce03dc6")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsVolumeMF
    {
        [PreserveSig]
        int GetFileSystemProperties(out IntPtr pFileSystemProp);

        [PreserveSig]
        int Format(VdsFileSystemType type, [MarshalAs(UnmanagedType.LPWStr)] string pwszLabel, uint dwUnitAllocationSize, [MarshalAs(UnmanagedType.Bool)] bool bForce, [MarshalAs(UnmanagedType.Bool)] bool bQuickFormat, [MarshalAs(UnmanagedType.Bool)] bool bEnableCompression, out IVdsAsync ppAsync);
    }

    [ComImport]
    [Guid("6788faf9-214e-4b85-ba59-266953616e09")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IVdsVolumeMF3
    {
        [PreserveSig]
        int QueryVolumeGuidPathnames([MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.LPWStr, SizeParamIndex = 1)] out string[] pwszPathArray, out uint pulNumberOfPaths);
    }
}

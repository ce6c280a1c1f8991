/*
 * Declares internal property classes for Virtual Disk Service data. Three have no members. The
 * drive-letter and file-system-type classes hold plain public fields, and the file-system name is
 * marked to marshal as a UTF-16 string pointer.
 */
using System;
using System.Runtime.InteropServices;

namespace PrileRex.Core.VDS
{
    // ReSharper disable InconsistentNaming

    internal class VdsPartitionProp
    {
    }

    internal class VdsDiskExtent
    {
    }

    internal class VdsDriveLetterProp
    {
        public char wcLetter;
        public Guid volumeId;
        public uint ulFlags;
        public bool bUsed;
    }

    internal class VdsFileSystemTypeProp
    {
        public VdsFileSystemType type;
        [MarshalAs(UnmanagedType.LPWStr)] public string wszName;
        public uint ulFlags;
        public uint ulCompressionFlags;
        public uint ulMaxLableLength;
        public uint pwszIllegalLabelCharSet;
    }

    internal class VdsFileSystemFormatSupportProp
    {
    }

    // ReSharper restore InconsistentNaming
}

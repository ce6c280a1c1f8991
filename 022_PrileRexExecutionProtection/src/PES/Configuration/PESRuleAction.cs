/*
 * A flag set of PES rule actions, stored as a uint and split into three bands by the masks at the
 * end. Process access bits sit in the low 16 bits, Dual Persona volume bits in bits 16 to 23, and
 * Secure Apps bits in the top byte.
 */
using System;
using PrileRex.ExecutionProtection.PES.Configuration;
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.PES.Configuration
{
  [EditorDefault(None)]
  [Flags]
  public enum PESRuleAction : uint
  {
    [EditorVisible(false)]
    None = 0x0,

    [EditorDescription("Create Thread")]
    CreateThread = 0x2,

    [EditorDescription("Set Session Id")]
    SetSessionId = 0x4,

    [EditorDescription("Virtual Memory Operation")]
    VirtualMemoryOperation = 0x8,

    [EditorDescription("Virtual Memory Read")]
    VirtualMemoryRead = 0x10,

    [EditorDescription("Virtual Memory Write")]
    VirtualMemoryWrite = 0x20,

    [EditorDescription("Duplicate Handle")]
    DuplicateHandle = 0x40,

    [EditorDescription("Create Process")]
    CreateProcess = 0x80,

    [EditorDescription("Set Quota")]
    SetQuota = 0x100,

    [EditorDescription("Set Information")]
    SetInformation = 0x200,

    [EditorDescription("Query Information")]
    QueryInformation = 0x400,

    [EditorDescription("Suspend Resume")]
    SuspendResume = 0x800,

    [EditorDescription("Dual Persona Volume Read")]
    DPVolumeRead = 0x00010000,

    [EditorDescription("Dual Persona Volume Write")]
    DPVolumeWrite = 0x00020000,

    [EditorDescription("Dual Persona Other Volume Write")]
    OtherVolumeWrite = 0x00080000,

    [EditorDescription("Secure Apps Volume Read")]
    SAVolumeRead = 0x01000000,

    [EditorDescription("Secure Apps Volume Write")]
    SAVolumeWrite = 0x02000000,

    /// <summary>
    /// Masking pulls out one band: 0x01000030 &amp; ProcessMask is 0x30, which is VirtualMemoryRead
    /// | VirtualMemoryWrite; &amp; DPMask is 0; and &amp; SAMask is 0x01000000, which is
    /// SAVolumeRead.
    /// </summary>
    [EditorVisible(false)]
    ProcessMask = 0x0000FFFF,
    [EditorVisible(false)]
    DPMask = 0x00FF0000,
    [EditorVisible(false)]
    SAMask = 0xFF000000
  }
}

/*
 * Lists the properties a SEP rule condition can test, covering the executable, its certificates,
 * its service entry and WMI hardware data. Members 0 through 13 match AEPConditionType. The
 * service members inserted at 14 to 18 push DigitalCertificateTrustedChain to 19 and
 * MicrosoftSigned to 20, where AEP has them at 14 and 15. The values are implicit, so a member's
 * place in the source is its number.
 */
using System;
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.SEP.Configuration
{
  public enum SEPConditionType
  {
    [EditorDescription("Image Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ImageName,

    [EditorDescription("File Size")]
    [EditorType(ValueTypes.Size)]
    FileSize,

    [EditorDescription("File Description"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    FileDescription,

    [EditorDescription("Last Modified")]
    [EditorType(ValueTypes.System_DateTime)]
    LastModified,

    [EditorDescription("Image on System Drive")]
    [EditorType(ValueTypes.System_Boolean)]
    ImageOnSystemDrive,

    [EditorDescription("Windows OS Binary")]
    [EditorType(ValueTypes.System_Boolean)]
    WindowsOSBinary,

    // certificate on signed executables
    [EditorDescription("Certificate Present")]
    [EditorType(ValueTypes.System_Boolean)]
    DigitalCertificatePresent,

    [EditorDescription("Certificate Trusted")]
    [EditorType(ValueTypes.System_Boolean)]
    DigitalCertificateTrusted,

    [EditorDescription("Certificate Thumbprint"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    DigitalCertificateThumbprint,

    [EditorDescription("Certificate Thumbprint (Any)"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    DigitalCertificateThumbprintChain,

    [EditorDescription("Certificate Issued To")]
    DigitalCertificateIssuedTo,

    [EditorDescription("Certificate Issued To (Any)")]
    DigitalCertificateIssuedToChain,

    [EditorDescription("Certificate Issued By")]
    DigitalCertificateIssuedBy,

    [EditorDescription("Certificate Issued By (Any)")]
    DigitalCertificateIssuedByChain,

    /// <summary>
    /// Service name, display name and command line compare with OrdinalIgnoreCase, so "abc" and
    /// "ABC" match under that comparison.
    /// </summary>
    [EditorDescription("Service Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ServiceName,

    [EditorDescription("Display Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    DisplayName,

    [EditorDescription("Command Line"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    CommandLine,

    /// <summary>
    /// LogonUser has no comparer attribute and no EditorType, so this enum gives it neither a
    /// comparison nor a value type.
    /// </summary>
    [EditorDescription("Logon User")]
    LogonUser,

    [EditorDescription("Shared Service")]
    [EditorType(ValueTypes.System_Boolean)]
    SharedService,

    [EditorDescription("Certificate Trusted (Any)")]
    [EditorType(ValueTypes.System_Boolean)]
    DigitalCertificateTrustedChain,

    [EditorDescription("Microsoft Signed Binary")]
    [EditorType(ValueTypes.System_Boolean)]
    MicrosoftSigned,

    /// <summary>
    /// FileHashSha256 is 21 here, against 20 in AEPConditionType and 16 in AMPConditionType.
    /// </summary>
    [EditorDescription("File Hash (sha256)")]
    FileHashSha256,

    // Used by the profile editor's service rules; the WMI and Task Manager ones have no browse.
    [EditorDescription("Process Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ProcessName,

    [EditorDescription("Task Manager")]
    [EditorType(ValueTypes.System_Boolean)]
    TaskManager,

    [EditorDescription("WMI BIOS")]
    WMIBios,

    /// <summary>
    /// WMIMACAddress is the only WMI member with OrdinalIgnoreCase; WMISystem, value 27, ends the
    /// enum.
    /// </summary>
    [EditorDescription("WMI MAC Address"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    WMIMACAddress,

    [EditorDescription("WMI Processor")]
    WMIProcessor,

    [EditorDescription("WMI System")]
    WMISystem
  }
}

/*
 * Lists the properties an AMP rule condition can test, with editor labels and optional value-type
 * or comparison tags. The first sixteen members, ImageName 0 through MicrosoftSigned 15, match
 * AEPConditionType in name and value, and the later ones differ. The DEP configuration also uses
 * this enum, so any change here alters both.
 */
using System;
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.AMP.Configuration
{
  public enum AMPConditionType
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

    /// <summary>
    /// Thumbprint members carry OrdinalIgnoreCase, so the hex strings "AB12" and "ab12" compare
    /// equal under that comparison.
    /// </summary>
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

    [EditorDescription("Certificate Trusted (Any)")]
    [EditorType(ValueTypes.System_Boolean)]
    DigitalCertificateTrustedChain,

    [EditorDescription("Microsoft Signed Binary")]
    [EditorType(ValueTypes.System_Boolean)]
    MicrosoftSigned,

    /// <summary>
    /// FileHashSha256 is 16 here but 20 in AEPConditionType, because AMP has no session or process
    /// members before it.
    /// </summary>
    [EditorDescription("File Hash (sha256)")]
    FileHashSha256,

    // Used by the profile editor's module protection page, which offers no file browse for them.
    [EditorDescription("Process (All Modules)"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ProcessAllModules,

    /// <summary>
    /// RequiredModules is 18, between ProcessAllModules at 17 and the last member at 19.
    /// </summary>
    [EditorDescription("Required Modules"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    RequiredModules,

    /// <summary>
    /// ManagedAssebmlyCertificate is 19, the last value, so a member appended after it leaves every
    /// earlier number unchanged.
    /// </summary>
    [EditorDescription("Managed Assembly Certificate"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ManagedAssebmlyCertificate
  }
}

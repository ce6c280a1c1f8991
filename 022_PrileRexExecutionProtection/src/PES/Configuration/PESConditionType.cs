/*
 * Lists the properties a PES rule condition can test, tagged for the editor. Members 0 through 20,
 * ImageName to FileHashSha256, match AEPConditionType in name and value, and only the last three,
 * 21 to 23, differ. The values are implicit, so a member's place in the source is its number.
 */
using System;
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.PES.Configuration
{
  public enum PESConditionType
  {
    /// <summary>
    /// StringComparer(OrdinalIgnoreCase) marks string properties whose values compare by character
    /// code with case folded; the certificate Issued To and Issued By members carry no such tag.
    /// </summary>
    [EditorDescription("Image Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ImageName,

    /// <summary>
    /// Members without EditorType carry no value type in this enum, while Size, System_DateTime and
    /// System_Boolean mark the values that are not text.
    /// </summary>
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

    [EditorDescription("Certificate Trusted (Any)")]
    [EditorType(ValueTypes.System_Boolean)]
    DigitalCertificateTrustedChain,

    [EditorDescription("Microsoft Signed Binary")]
    [EditorType(ValueTypes.System_Boolean)]
    MicrosoftSigned,

    [EditorDescription("Is Same Session")]
    [EditorType(ValueTypes.System_Boolean)]
    IsSameSession,

    /// <summary>
    /// This member and the next two are hidden from the editor, but rules can still hold their
    /// values, 17 to 19.
    /// </summary>
    [EditorDescription("Is Service Process")]
    [EditorType(ValueTypes.System_Boolean)]
    [EditorVisible(false)]
    IsServiceProcess,

    [EditorDescription("Is Trusted Process")]
    [EditorType(ValueTypes.System_Boolean)]
    [EditorVisible(false)]
    IsTrustedProcess,

    [EditorDescription("Is Update Process")]
    [EditorType(ValueTypes.System_Boolean)]
    [EditorVisible(false)]
    IsUpdateProcess,

    [EditorDescription("File Hash (sha256)")]
    FileHashSha256,

    // Certificate of a file named in the rule, used by the profile editor's certificate browse.
    [EditorDescription("File Certificate Issued To")]
    DigitalCertificateFileIssuedTo,

    [EditorDescription("File Certificate Signed By")]
    DigitalCertificateFileSignedBy,

    /// <summary>
    /// DigitalCertificateFileThumbprint is 23, the last value, so a member appended after it keeps
    /// every earlier number stable.
    /// </summary>
    [EditorDescription("File Certificate Thumbprint"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    DigitalCertificateFileThumbprint
  }
}

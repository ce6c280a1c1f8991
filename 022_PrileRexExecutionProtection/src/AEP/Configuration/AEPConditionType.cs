/*
 * Lists the properties an AEP rule condition can test, and tags each one with an editor label and,
 * where needed, a value type, a string comparison or a hidden flag. The values are implicit and
 * count from 0 in declaration order, so ImageName is 0 and IsMSStoreApp is 24. Inserting or
 * reordering a member renumbers every member after it, which matters wherever these values are
 * kept as numbers.
 */
using System;
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.AEP.Configuration
{
  public enum AEPConditionType
  {
    /// <summary>
    /// OrdinalIgnoreCase compares character codes with case folded and no culture rules; a member
    /// without a StringComparer attribute names no comparison in this enum.
    /// </summary>
    [EditorDescription("Image Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    ImageName,

    /// <summary>
    /// Size, System_DateTime and System_Boolean mark values that are not text; a member with no
    /// EditorType, such as ImageName, declares no value type here.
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

    /// <summary>
    /// Each "(Any)" member pairs with the plain member above it and sits at the next value, for
    /// example Thumbprint 8 and Thumbprint (Any) 9.
    /// </summary>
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
    /// EditorVisible(false) hides this member and the two after it from the editor, yet values 17
    /// to 19 remain valid and code can still set them.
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

    /// <summary>
    /// FileHashSha256 is 20 here and in PESConditionType, 16 in AMPConditionType and 21 in
    /// SEPConditionType, so the same name does not give the same number across these enums.
    /// </summary>
    [EditorDescription("File Hash (sha256)")]
    FileHashSha256,

    // Used by the profile editor's offline rules (certificate browse) and the default Windows-apps rule.
    [EditorDescription("Certificate Name"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    CertificateName,

    [EditorDescription("Certificate Public Key Hash"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    CertificatePublicKeyHash,

    [EditorDescription("Certificate Thumbprint (File)"), StringComparer(StringComparison.OrdinalIgnoreCase)]
    CertificateThumbprint,

    [EditorDescription("Microsoft Store App")]
    [EditorType(ValueTypes.System_Boolean)]
    IsMSStoreApp
  }
}

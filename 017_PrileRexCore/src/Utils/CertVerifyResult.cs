namespace PrileRex.Core.Utils
{
    /// <summary>
    /// CertVerifyResult
    /// </summary>
    public enum CertVerifyResult : uint
    {
        /// <summary>
        /// The success
        /// </summary>
        Success = 0,

        /// <summary>
        /// The provider unknown
        /// </summary>
        ProviderUnknown = 0x800B0001,

        /// <summary>
        /// The action unknown
        /// </summary>
        ActionUnknown = 0x800B0002,

        /// <summary>
        /// The subject form unknown
        /// </summary>
        SubjectFormUnknown = 0x800B0003,

        /// <summary>
        /// The subject not trusted
        /// </summary>
        SubjectNotTrusted = 0x800B0004,

        /// <summary>
        /// The file not signed
        /// </summary>
        FileNotSigned = 0x800B0100,

        /// <summary>
        /// The subject explicitly distrusted
        /// </summary>
        SubjectExplicitlyDistrusted = 0x800B0111,

        /// <summary>
        /// The signature or file corrupt
        /// </summary>
        SignatureOrFileCorrupt = 0x80096010,

        /// <summary>
        /// The subject cert expired
        /// </summary>
        SubjectCertExpired = 0x800B0101,

        /// <summary>
        /// The subject certificate revoked
        /// </summary>
        SubjectCertificateRevoked = 0x800B010C,

        /// <summary>
        /// The untrusted root
        /// </summary>
        UntrustedRoot = 0x800B0109,

        /// <summary>Another name for FileNotSigned.</summary>
        TRUST_E_NOSIGNATURE = FileNotSigned,

        /// <summary>Another name for SignatureOrFileCorrupt.</summary>
        TRUST_E_BAD_DIGEST = SignatureOrFileCorrupt,

        /// <summary>Another name for ActionUnknown.</summary>
        TRUST_E_ACTION_UNKNOWN = ActionUnknown,
    }
}

namespace PrileRex.Core.Security
{
    /// <summary>
    /// LicenseFileValidated
    /// </summary>
    public enum LicenseFileV4ValidatedError
    {
        /// <summary>
        /// The not validated
        /// </summary>
        NotValidated,

        /// <summary>
        /// The license valid
        /// </summary>
        LicenseValid,

        /// <summary>
        /// The VDI license on RDS
        /// </summary>
        VDILicenseOnRDS,

        /// <summary>
        /// The RDS license on VDI
        /// </summary>
        RDSLicenseOnVDI,

        /// <summary>
        /// The invalid DNS domain name
        /// </summary>
        InvalidDnsDomainName,

        /// <summary>
        /// The subscription expired
        /// </summary>
        SubscriptionExpired,

        /// <summary>
        /// The license not compatible
        /// </summary>
        LicenseNotCompatible,

        /// <summary>
        /// The license invalid.
        /// </summary>
        InvalidLicense,

        /// <summary>The licence is for another product.</summary>
        InvalidProductType,
    }
}

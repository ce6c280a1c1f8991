namespace PrileRex.Core.Security
{
    /// <summary>
    /// LicenseFileValidated
    /// </summary>
    public enum LicenseFileV2ValidatedError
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
        InvalidDnsDomainName
    }
}

/*
 * Turns a license code into a LicenseFileV4 for the product type given at construction and derives
 * three flags from it: Enterprise, Enterprise Plus, and SaaS expiry. ValidateLicense first resets
 * all state. It then builds the license, locally as an Enterprise license for DaaSEndPoint and by
 * decoding the code through Squiggles for every other product. Next it maps the edition onto the
 * flags, lets ProductManager raise Enterprise to Enterprise Plus, and checks expiry for SaaS
 * editions. Callers read the results from the public properties after the call, and the next call
 * overwrites them.
 */
using PrileRex.Core.Logging;
using PrileRex.Core.Products;
using PrileRex.Core.Security;
using System;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// Class to handle validatiing licenses v3.2.4
    /// </summary>
    public class LicenseHandler
    {
        private readonly ProductType _productType;
        /// <summary>
        /// Passed unchanged into every license this handler builds, so it may be null.
        /// </summary>
        private readonly DateTime? _subsDate;

        /// <summary>
        /// The LicenseFile.
        /// </summary>
        public LicenseFileV4 License { get; private set; }

        /// <summary>
        /// Is Enterprise licensed
        /// </summary>
        public bool IsEnterpriseLicensed { get; private set; }

        /// <summary>
        /// Is Enterprise Plus licensed
        /// </summary>
        public bool IsEnterprisePlusLicensed { get; private set; }

        /// <summary>
        /// Is Enterprise license expired.
        /// </summary>
        public bool IsEnterpriseLicenseExpired { get; private set; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="productType">Product Type <seealso cref="ProductType"/></param>
        /// <param name="subsDate">The subscription date only present for server apps for non-marketing instances</param>
        public LicenseHandler(ProductType productType, DateTime? subsDate )
        {
            _productType = productType;
            _subsDate = subsDate;
        }

        /// <summary>
        /// Validate License for specified product.
        /// </summary>
        /// <param name="licenseCode">string</param>
        /// <returns>true=license validated</returns>
        public bool ValidateLicense(string licenseCode)
        {
            // Resetting first means an invalid license leaves the flags false instead of holding
            // an earlier result.
            License = null;
            IsEnterpriseLicensed = false;
            IsEnterprisePlusLicensed = false;
            IsEnterpriseLicenseExpired = false;
            
            Logger.CLogger.Log("Validating license", "ValidateLicense");

            // Check License
            if (_productType == ProductType.DaaSEndPoint)
            {
                // Both flags are set before the license exists. The edition switch later keeps
                // them: the built license is Enterprise, and that case only sets
                // IsEnterpriseLicensed, so Plus stays true.
                IsEnterpriseLicensed = true;
                IsEnterprisePlusLicensed = true;

                // Make it look like it's an Enterprise licensed product
                License = new LicenseFileV4(4, 3,"PrileRex Technology Limited", ProductType.DaaSEndPoint, EditionType.Enterprise, LicenseType.Standard, 1, 
                    DateTime.Now.AddYears(99), DateTime.Now, _subsDate, "", "", false);

                // Just reset the validation state.
                License.Validate();
            }
            else
            {
                // For all other products, the license code is not checked here. Validity, edition
                // and expiry all come from the returned license object.
                License = Squiggles.GetDetailsFromKeyV4(licenseCode, 3, _productType, _subsDate, false);
            }
                    
            // On failure License is still set, so callers can read ValidatedErrorText. The flags
            // stay false, except for DaaSEndPoint, where they were set above.
            if (!License.IsValidLicense)
            {
                Logger.CLogger.Log($"The license is invalid - {License.ValidatedErrorText}", LoggingSeverity.Error, "ValidateLicense");
                return false;
            }
            
            Logger.CLogger.Log($"The license is - {LicenseEditionString(License.EditionType)}", "ValidateLicense");
            Logger.CLogger.Log($"The license Company Name is --- {License.Company}", "ValidateLicense");
            Logger.CLogger.Log($"The license seats number is --- {License.Count}", "ValidateLicense");

            // For a decoded license, Standard and any edition not listed keep both flags false, as
            // reset above. For example, an EnterpriseSaaS license gives Enterprise = true and Plus
            // = false unless ApplyProductOverrides raises Plus.
            switch (License.EditionType)
            {
                case EditionType.Standard:
                    IsEnterpriseLicensed = false;
                    IsEnterprisePlusLicensed = false;
                    break;
                case EditionType.EnterpriseSaaS:
                case EditionType.Enterprise:
                    IsEnterpriseLicensed = true;
                    break;
                case EditionType.EnterprisePlusSaaS:
                case EditionType.EnterprisePlus:
                case EditionType.VPNEnterprisePlusSaaS:
                    IsEnterpriseLicensed = true;
                    IsEnterprisePlusLicensed = true;
                    break;
            }

            Logger.CLogger.Log("Applying product specific license elements", "ValidateLicense");
            // Must run after the switch, because it reads IsEnterpriseLicensed.
            ApplyProductOverrides();

            // We only track expiration for SaaS license as they are the only license that
            // contain the order date..
            if (License.EditionType == EditionType.EnterprisePlusSaaS ||
                License.EditionType == EditionType.EnterpriseSaaS ||
                License.EditionType == EditionType.VPNEnterprisePlusSaaS)
            {
                // Only the three SaaS editions can set IsEnterpriseLicenseExpired. An expired
                // license still makes the method return true, so callers have to check this flag
                // separately.
                if (License.HasExpired)
                {
                    Logger.CLogger.Log($"The {LicenseEditionString(License.EditionType)} license has expired. {License.DaysToExpire} days ago", LoggingSeverity.Error, "ValidateLicense");
                    IsEnterpriseLicenseExpired = true;
                }
                else
                {
                    Logger.CLogger.Log($"and expires in {License.DaysToExpire} days", LoggingSeverity.Verbose, "ValidateLicense");
                }
            }

            Logger.CLogger.Log($"Enterprise Licensed : {(IsEnterpriseLicensed ? "Yes" : "No")}", "ValidateLicense");
            Logger.CLogger.Log($"Enterprise Plus Licensed : {(IsEnterprisePlusLicensed ? "Yes" : "No")}", "ValidateLicense");
            Logger.CLogger.Log($"Has License Expired : {(IsEnterpriseLicenseExpired ? "Yes" : "No")}", "ValidateLicense");
            return true;
        }

        /// <summary>
        /// Four editions get a friendly label. Any other edition, including Standard and
        /// VPNEnterprisePlusSaaS, falls back to its enum name.
        /// </summary>
        private string LicenseEditionString(EditionType e)
        {
            // Nice string representation.
            switch (e)
            {
                case EditionType.Enterprise:
                    return "Enterprise (Perpetual)";
                case EditionType.EnterprisePlus:
                    return "Enterprise Plus (Perpetual)";
                case EditionType.EnterpriseSaaS:
                    return "Enterprise (SaaS)";
                case EditionType.EnterprisePlusSaaS:
                    return "Enterprise Plus (SaaS)";
                default:
                    return e.ToString();
            }
        }

        /// <summary>
        /// Controls levels if certain products override licensing levels.
        /// </summary>
        private void ApplyProductOverrides()
        {
            // Promotes to Enterprise Plus when the product has the PlusAppliesToEnterprise
            // capability and the license is at least Enterprise. For example, an Enterprise
            // license on such a product ends with Enterprise = true and Plus = true.
            if (License.IsValidLicense && 
                ProductManager.IsEnabled(_productType, ProductCapabilities.PlusAppliesToEnterprise) &&
                IsEnterpriseLicensed)
            {
                // Just match the main EnterprisePlus license state.
                IsEnterprisePlusLicensed = true;
            }
        }
    }
}

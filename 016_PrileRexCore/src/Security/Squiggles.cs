using System;
using PrileRex.Core.Products;

namespace PrileRex.Core.Security
{
    /// <summary>
    /// Licence keys and salted password hashes.
    ///
    /// The licence-key format (how a key encodes company, edition, type, seats and dates, and how
    /// it is signed) is not part of this source tree, so no key decoder is written here and no key
    /// can be made: every key is refused, answered the way the callers already handle a key that
    /// cannot be read. The salted hashes are Squiggles2's (PBKDF2 with a 20-byte salt).
    /// </summary>
    public static class Squiggles
    {
        /// <summary>The text a refused key carries as its validation error.</summary>
        public const string KeyRefusedText = "The license key could not be read";

        /// <summary>
        /// Reads a version 2 licence key. Always null: the key cannot be read (the licensing
        /// dialog then leaves its fields as they are and reports the key as invalid).
        /// </summary>
        public static LicenseFileV2 GetDetailsFromKey(string licenseKey, ProductType productType, bool fromUI)
        {
            return null;
        }

        /// <summary>
        /// Reads a version 3/4 licence key. Always an invalid licence
        /// (<see cref="LicenseFileV4.IsValidLicense"/> false, <see cref="LicenseFileV4ValidatedError.InvalidLicense"/>),
        /// which LicenseHandler and the licensing control treat as a key that is not valid.
        /// </summary>
        public static LicenseFileV4 GetDetailsFromKeyV4(string licenseKey, int minLicenseVersion, ProductType productType, DateTime? productSubscriptionDate, bool fromUI)
        {
            return new LicenseFileV4(string.IsNullOrWhiteSpace(licenseKey) ? "No license key was given" : KeyRefusedText);
        }

        /// <summary>A salted hash of data (base64 of salt and PBKDF2 hash); null for empty data.</summary>
        public static string GenerateHashWithSalt(string data)
        {
            return Squiggles2.GenerateHashWithSalt(data);
        }

        /// <summary>Whether data matches a hash made by <see cref="GenerateHashWithSalt(string)"/>.</summary>
        public static bool CompareHashWithSalt(string hash, string data)
        {
            return Squiggles2.CompareHashWithSalt(hash, data);
        }
    }
}

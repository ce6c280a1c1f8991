/*
 * Holds the terms of a license, including a format version and two subscription dates, and decides
 * once whether it may be used here. Either constructor can leave the object already validated as a
 * failure: the string constructor always does, and the full one does when version is below
 * minVersion. Otherwise Validate runs its checks only on the first call. It counts days left for
 * timed editions and checks the host against the license type unless the object was built from the
 * UI. Last, it rejects Enterprise and TrialMini licenses whose subscription has lapsed. The
 * edition and expiry properties read that cached result.
 */
using System;
using PrileRex.Core.Utils;
using PrileRex.Core.Products;

namespace PrileRex.Core.Security
{
    public class LicenseFileV3
    {
        private string _company;
        private ProductType _productType;
        private int _count;
        private DateTime _expiry;
        private int _daysToExpire;
        private EditionType _editionType;
        private LicenseType _licenseType;
        private string _dnsDomain;
        private bool _fromUI;

        /// <summary>
        /// Validate compares _productSubscriptionDate against this date. A null product date skips
        /// that check entirely.
        /// </summary>
        private DateTime _subscriptionDate;
        private DateTime? _productSubscriptionDate;

        /// <summary>
        /// Only the minVersion test in the constructor and the version 3 threshold of the
        /// subscription check read this value.
        /// </summary>
        private int _version;

        private bool _validated;
        private bool _valid;

        private string _validatedErrorText;
        private LicenseFileV3ValidatedError _validatedError;

        public int Version
        {
            get { return _version; }
        }

        public ProductType ProductType
        {
            get { return _productType; }
        }

        public int Count
        {
            get { return _count; }
        }

        public DateTime Expiry
        {
            get { return _expiry; }
        }

        public int DaysToExpire
        {
            get { return _daysToExpire; }
        }

        public EditionType EditionType
        {
            get { return _editionType; }
        }

        public LicenseType LicenseType
        {
            get { return _licenseType; }
        }

        public string DnsDomain
        {
            get { return _dnsDomain; }
        }

        public DateTime SubscriptionDate
        {
            get { return _subscriptionDate; }
        }

        public bool Validated
        {
            get { return _validated; }
        }

        public bool IsValidLicense
        {
            get
            {
                if (_validated && _valid)
                {
                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Any edition except Mini passes while HasExpired is false. So a valid TrialMini, or a
        /// Trial with days left, also counts as enterprise licensed.
        /// </summary>
        public bool IsEnterpriseLicensed
        {
            get
            {
                if (_validated && _valid)
                {
                    if (_editionType != EditionType.Mini && !HasExpired)
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        /// <summary>
        /// Excludes Mini, Enterprise and TrialEnterprise. A valid TrialMini, or an Evaluation with
        /// days left, still returns true.
        /// </summary>
        public bool IsEnterprisePlusLicensed
        {
            get
            {
                if (_validated && _valid)
                {
                    if (_editionType != EditionType.Mini &&
                        _editionType != EditionType.Enterprise && _editionType != EditionType.TrialEnterprise && !HasExpired)
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        /// <summary>
        /// Enterprise, TrialMini and Mini never expire. TrialEnterprise, Trial, Evaluation and
        /// Educational expire once _daysToExpire drops below 0. Any other edition, and any license
        /// not validated successfully, reports expired.
        /// </summary>
        public bool HasExpired
        {
            get
            {
                if (_validated && _valid)
                {
                    if (_editionType == EditionType.Enterprise || _editionType == EditionType.TrialMini ||
                        _editionType == EditionType.Mini)
                    {
                        return false;
                    }

                    if (_editionType == EditionType.TrialEnterprise || _editionType == EditionType.Trial ||
                        _editionType == EditionType.Evaluation || _editionType == EditionType.Educational)
                    {
                        if (_daysToExpire >= 0)
                        {
                            return false;
                        }
                    }
                }

                return true;
            }
        }

        public LicenseFileV3ValidatedError ValidatedError
        {
            get { return _validatedError; }
        }

        public string ValidatedErrorText
        {
            get { return _validatedErrorText; }
        }

        /// <summary>
        /// Builds a license that is already validated and invalid, and carries the caller's
        /// message. Validate then returns false at once without touching the host. Expiry is set
        /// one day back and days left to -1, so the date fields read as lapsed.
        /// </summary>
        public LicenseFileV3(string error)
        {
            _company = "";
            _productType = ProductType.Invalid;
            _editionType = EditionType.Invalid;
            _licenseType = LicenseType.Invalid;
            _count = 0;
            _expiry = DateTime.UtcNow.AddDays(-1);
            _dnsDomain = "";
            _daysToExpire = -1;

            _subscriptionDate = _expiry;
            _productSubscriptionDate = null;

            _valid = false;
            _validated = true;
            _fromUI = false;

            _validatedErrorText = error;
            _validatedError = LicenseFileV3ValidatedError.InvalidLicense;
        }

        /// <summary>
        /// dnsDomain must not be null, because it is lowercased here for the case-insensitive match
        /// in Validate.
        /// </summary>
        public LicenseFileV3(int version, int minVersion, string company, ProductType productType, EditionType editionType, LicenseType licenseType, int count,
                           DateTime expiry, DateTime subscriptionDate, DateTime? productSubscriptionDate, string dnsDomain, bool fromUI = false)
        {
            _company = company;
            _productType = productType;
            _editionType = editionType;
            _licenseType = licenseType;
            _count = count;
            _expiry = expiry;
            _dnsDomain = dnsDomain.ToLower();
            _daysToExpire = 0;
            _version = version;

            _subscriptionDate = subscriptionDate;
            _productSubscriptionDate = productSubscriptionDate;

            _valid = false;
            _validated = false;
            _fromUI = fromUI;


            _validatedErrorText = "Not Validated";
            _validatedError = LicenseFileV3ValidatedError.NotValidated;

            // Example: version 2 with minVersion 3 marks the object validated and incompatible
            // here. Validate later returns the cached false and never checks the host.
            if (version < minVersion)
            {
                _validatedErrorText = "Your license is not compatible with this version of " + _productType.ToString();
                _validatedError = LicenseFileV3ValidatedError.LicenseNotCompatible;
                _validated = true;
            }
        }

        public bool Validate()
        {
            // Every later call returns the cached outcome, including a failure set by a
            // constructor or an earlier run. Checking again needs a new object.
            if (_validated) { return _valid; }

            _validated = true;

            // Only these four editions get a days count. The others keep 0, which HasExpired does
            // not consult for them.
            if (_editionType == EditionType.Trial || _editionType == EditionType.Educational || _editionType == EditionType.Evaluation || _editionType == EditionType.TrialEnterprise)
            {
                // The cast truncates toward zero, so 10.25 days gives 10 and -0.25 days gives 0. A
                // license a few hours past expiry therefore still counts as unexpired.
                _daysToExpire = (int)(_expiry.Subtract(DateTime.UtcNow.Date).TotalDays);
            }

            if (!_fromUI)
            {
                if (_licenseType == LicenseType.RdsDevice)
                {
                    OSDetection osd = new OSDetection();

                    if (!osd.IsRDSInstalled)
                    {
                        _validatedError = LicenseFileV3ValidatedError.RDSLicenseOnVDI;
                        _validatedErrorText = "RDS license detected, but VDI device detected";
                        return false;
                    }
                }
                else if (_licenseType == LicenseType.VdiDevice)
                {
                    OSDetection osd = new OSDetection();

                    if (osd.IsRDSInstalled)
                    {
                        _validatedError = LicenseFileV3ValidatedError.VDILicenseOnRDS;
                        _validatedErrorText = "VDI license detected, but RDS server detected";
                        return false;
                    }
                }
                else if (_licenseType == LicenseType.DnsAnyDevice)
                {
                    // A null or empty domain fails with the same error code as a mismatch; only
                    // the text differs.
                    string computerDnsDomain = Utils.Environment.GetComputerDomainName();

                    if (computerDnsDomain == null || computerDnsDomain.Length == 0)
                    {
                        _validatedError = LicenseFileV3ValidatedError.InvalidDnsDomainName;
                        _validatedErrorText = "Could not retreive computer domain name";
                        return false;
                    }

                    // A match leaves the edition unchanged and falls through to the subscription
                    // check.
                    if (!computerDnsDomain.ToLower().Equals(_dnsDomain))
                    {
                        _validatedError = LicenseFileV3ValidatedError.InvalidDnsDomainName;
                        _validatedErrorText = "Computer domain name (" + computerDnsDomain.ToLower() + ") does not match the licensed company (" + _dnsDomain + ")";
                        return false;
                    }
                }
            }


            // Only Enterprise and TrialMini are subject to the subscription check, and only from
            // version 3 on. The test is >=, so equal dates already count as lapsed, while a
            // product date earlier than the subscription date passes.
            if (_editionType == EditionType.Enterprise || _editionType == EditionType.TrialMini)
            {
                if (_version >= 3 && _productSubscriptionDate != null && _productSubscriptionDate >= _subscriptionDate)
                {
                    _validatedError = LicenseFileV3ValidatedError.SubscriptionExpired;
                    _validatedErrorText = "Your license subscription has expired. This license is no longer valid for this version of " + _productType.ToString();
                    return false;
                }
            }

            // Reached only when every check that applies has passed. With _fromUI true, only the
            // subscription check can fail.
            _valid = true;
            _validatedErrorText = "License Valid";
            _validatedError = LicenseFileV3ValidatedError.LicenseValid;

            return true;
        }

        public string Company
        {
            get { return _company; }
        }
    }

}

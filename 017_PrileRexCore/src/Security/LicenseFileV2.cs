/*
 * Holds the terms of one license and decides, on request, whether it may be used on this machine.
 * The constructor only stores values and leaves the object unvalidated. Validate must run before
 * IsValidLicense, IsEnterpriseLicensed or HasTrialExpired can give anything but their negative
 * answer, because each of them first requires both _validated and _valid. Validate counts the
 * trial days left and checks the host against the license type unless the object came from the UI.
 * It records the outcome in _validatedError and _validatedErrorText.
 */
using System;
using PrileRex.Core.Utils;
using PrileRex.Core.Products;

namespace PrileRex.Core.Security
{
    public class LicenseFileV2
    {
        private string _company;
        private ProductType _productType;
        private int _count;
        private DateTime _expiry;
        /// <summary>
        /// Whole days from today's UTC date to _expiry. It stays 0 unless Validate runs on a Trial
        /// edition.
        /// </summary>
        private int _daysToExpire;
        private EditionType _editionType;
        private LicenseType _licenseType;
        private string _dnsDomain;
        /// <summary>
        /// When true, Validate skips the RDS, VDI and DNS domain checks and only counts trial days.
        /// </summary>
        private bool _fromUI;

        /// <summary>
        /// _validated means Validate has run at least once, and _valid means a run got to the end
        /// without a failed check. Both start false.
        /// </summary>
        private bool _validated;
        private bool _valid;

        private string _validatedErrorText;
        private LicenseFileV2ValidatedError _validatedError;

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
        /// True for a validated Enterprise license, or for a validated Trial whose days left are
        /// zero or more.
        /// </summary>
        public bool IsEnterpriseLicensed
        {
            get
            {
                if (_validated && _valid)
                {
                    if ((_editionType == EditionType.Trial && !HasTrialExpired) || (_editionType == EditionType.Enterprise))
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        /// <summary>
        /// True for every edition other than Trial, and for any license that has not been validated
        /// successfully. Only a valid Trial with _daysToExpire of 0 or more gives false.
        /// </summary>
        public bool HasTrialExpired
        {
            get
            {
                if (_validated && _valid)
                {
                    if ((_editionType == EditionType.Trial && _daysToExpire >= 0))
                    {
                        return false;
                    }
                }

                return true;
            }
        }

        public LicenseFileV2ValidatedError ValidatedError
        {
            get { return _validatedError; }
        }

        public string ValidatedErrorText
        {
            get { return _validatedErrorText; }
        }

        public LicenseFileV2(string company, ProductType productType, EditionType editionType, LicenseType licenseType, int count,
                           DateTime expiry, string dnsDomain, bool fromUI = false)
        {
            _company = company;
            _productType = productType;
            _editionType = editionType;
            _licenseType = licenseType;
            _count = count;
            _expiry = expiry;
            // Lowercased so that Validate can compare it with the lowercased machine domain. A
            // null dnsDomain throws NullReferenceException here.
            _dnsDomain = dnsDomain.ToLower();
            _daysToExpire = 0;

            _valid = false;
            _validated = false;
            _fromUI = fromUI;

            _validatedErrorText = "Not Validated";
            _validatedError = LicenseFileV2ValidatedError.NotValidated;

        }

        /// <summary>
        /// Nothing stops repeat calls, and each call recomputes the trial days and queries the host
        /// again. _validated is set first, so a failed run still leaves Validated true while
        /// IsValidLicense stays false.
        /// </summary>
        public bool Validate()
        {
            _validated = true;

            if (_editionType == EditionType.Trial)
            {
                // The cast truncates toward zero. An expiry 10.25 days after today's UTC midnight
                // gives 10, and one 0.25 days before it gives 0, which HasTrialExpired still
                // treats as not expired.
                _daysToExpire = (int)(_expiry.Subtract(DateTime.UtcNow.Date).TotalDays);
            }

            if (!_fromUI)
            {
                if (_licenseType == LicenseType.RdsDevice)
                {
                    OSDetection osd = new OSDetection();

                    if (!osd.IsRDSInstalled)
                    {
                        _validatedError = LicenseFileV2ValidatedError.RDSLicenseOnVDI;
                        _validatedErrorText = "RDS license detected, but VDI server detected";
                        return false;
                    }
                }
                else if (_licenseType == LicenseType.VdiDevice)
                {
                    OSDetection osd = new OSDetection();

                    if (osd.IsRDSInstalled)
                    {
                        _validatedError = LicenseFileV2ValidatedError.VDILicenseOnRDS;
                        _validatedErrorText = "VDI license detected, but RDS server detected";
                        return false;
                    }
                }
                else if (_licenseType == LicenseType.DnsAnyDevice)
                {
                    string computerDnsDomain = Utils.Environment.GetComputerDomainName();

                    if (computerDnsDomain == null || computerDnsDomain.Length == 0)
                    {
                        _validatedError = LicenseFileV2ValidatedError.InvalidDnsDomainName;
                        _validatedErrorText = "Could not retreive computer domain name";
                        return false;
                    }

                    // Both sides are lowercased, so a difference in letter case alone still
                    // matches.
                    if (!computerDnsDomain.ToLower().Equals(_dnsDomain))
                    {
                        _validatedError = LicenseFileV2ValidatedError.InvalidDnsDomainName;
                        _validatedErrorText = "Computer domain name (" + computerDnsDomain.ToLower() + ") does not match the licensed company (" + _dnsDomain + ")";
                        return false;
                    }
                    else
                    {
                        // A matching domain turns any edition into Enterprise, so
                        // IsEnterpriseLicensed becomes true for a DnsAnyDevice license whatever
                        // edition it was issued with.
                        _editionType = EditionType.Enterprise;
                    }
                }
            }

            // Reached only when no check returned early, which includes every call with _fromUI
            // true.
            _valid = true;
            _validatedErrorText = "License Valid";
            _validatedError = LicenseFileV2ValidatedError.LicenseValid;

            return true;
        }

        public string Company
        {
            get { return _company; }
        }
    }

}

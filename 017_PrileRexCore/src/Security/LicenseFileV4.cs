/*
 * Holds the terms of a license plus an optional JSON payload, and decides once whether the license
 * may be used on this machine. LicenseData is the data contract the payload is read into, and the
 * full constructor parses it before the version test. Either constructor can leave the object
 * already validated as a failure. Otherwise Validate does its work only on the first call: it
 * counts days left for timed editions, checks the host against the license type unless the object
 * came from the UI, and rejects lapsed Enterprise or TrialMini subscriptions. The edition and
 * expiry properties then read the cached result.
 */
using System;
using PrileRex.Core.Utils;
using PrileRex.Core.Products;
using System.Text;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;

namespace PrileRex.Core.Security
{

    /// <summary>
    /// The shape of the JSON payload. DataContractJsonSerializer fills only members marked
    /// DataMember, and matches each one by its property name, AccountId or Capabilities.
    /// </summary>
    [DataContract]
    public class LicenseData
    {
        [DataMember]
        public string AccountId
        {
            get; set;
        }

        [DataMember]
        public ProductCapabilities Capabilities
        {
            get; set;
        }
    }


    public class LicenseFileV4
    {
        private string _company;
        private ProductType _productType;
        private int _count;
        private DateTime _expiry;
        private int _daysToExpire;
        private EditionType _editionType;
        private LicenseType _licenseType;
        private string _dnsDomain;

        /// <summary>
        /// Set only by the full constructor. An empty or null payload gives a fresh LicenseData,
        /// while a payload that deserializes to some other type leaves this null through the as
        /// cast.
        /// </summary>
        private LicenseData _licenseData;

        /// <summary>
        /// When true, Validate skips the RDS, VDI and DNS domain checks, so only the day count and
        /// the subscription test apply.
        /// </summary>
        private bool _fromUI;

        private DateTime _subscriptionDate;
        private DateTime? _productSubscriptionDate;

        private int _version;

        private bool _validated;
        private bool _valid;

        private string _validatedErrorText;
        private LicenseFileV4ValidatedError _validatedError;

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

        public LicenseData LicenseData
        {
            get { return _licenseData; }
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
        /// Any edition except Mini qualifies while HasExpired is false, so a valid TrialMini also
        /// counts.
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
        /// Excludes Mini, Enterprise and TrialEnterprise. For example, a valid Trial with 3 days
        /// left returns true.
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
        /// Educational expire when _daysToExpire is below 0. Every other edition, and any license
        /// that is not validly validated, reports true.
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

        public LicenseFileV4ValidatedError ValidatedError
        {
            get { return _validatedError; }
        }

        public string ValidatedErrorText
        {
            get { return _validatedErrorText; }
        }

        /// <summary>
        /// Gives an already validated, invalid license with the caller's message, so Validate
        /// returns false without any check. _licenseData stays null here, so callers must not
        /// assume LicenseData is set.
        /// </summary>
        public LicenseFileV4(string error)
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
            _validatedError = LicenseFileV4ValidatedError.InvalidLicense;
        }

        /// <summary>
        /// dnsDomain must not be null, because the ToLower call below would throw.
        /// </summary>
        public LicenseFileV4(int version, int minVersion, string company, ProductType productType, EditionType editionType, LicenseType licenseType, int count,
                           DateTime expiry, DateTime subscriptionDate, DateTime? productSubscriptionDate, string dnsDomain, string licenseData, bool fromUI = false)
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

            // A null or empty payload leaves AccountId and Capabilities at their default values.
            if (string.IsNullOrEmpty(licenseData))
            {
                _licenseData = new LicenseData();
            }
            else
            {
                // Parsing runs before the version test, so malformed JSON makes ReadObject throw a
                // SerializationException out of the constructor, even for a license that would be
                // rejected as incompatible.
                var ser = new DataContractJsonSerializer(typeof(LicenseData));

                // The text is encoded as UTF-8 bytes for the serializer, and the using block
                // disposes the stream once the object has been read.
                using (var memstm = new MemoryStream(Encoding.UTF8.GetBytes(licenseData)))
                {
                    //Deserialization from JSON  
                    _licenseData = ser.ReadObject(memstm) as LicenseData;
                }
            }

            _valid = false;
            _validated = false;
            _fromUI = fromUI;


            _validatedErrorText = "Not Validated";
            _validatedError = LicenseFileV4ValidatedError.NotValidated;

            // Example: version 3 with minVersion 4 marks the object validated with
            // LicenseNotCompatible, so Validate later returns false straight away.
            if (version < minVersion)
            {
                _validatedErrorText = "Your license is not compatible with this version of " + _productType.ToString();
                _validatedError = LicenseFileV4ValidatedError.LicenseNotCompatible;
                _validated = true;
            }
        }

        /// <summary>
        /// Runs its checks once per object. _validated is set before any check, so a failed first
        /// run is cached as false just like a successful one is cached as true.
        /// </summary>
        public bool Validate()
        {
            if (_validated) { return _valid; }

            _validated = true;

            // Only these editions get a days count; HasExpired reads it for exactly these four.
            if (_editionType == EditionType.Trial || _editionType == EditionType.Educational || _editionType == EditionType.Evaluation || _editionType == EditionType.TrialEnterprise)
            {
                // Truncation toward zero means -0.5 days becomes 0 and 4.9 days becomes 4,
                // measured from today's UTC midnight.
                _daysToExpire = (int)(_expiry.Subtract(DateTime.UtcNow.Date).TotalDays);
            }

            if (!_fromUI)
            {
                if (_licenseType == LicenseType.RdsDevice)
                {
                    OSDetection osd = new OSDetection();

                    if (!osd.IsRDSInstalled)
                    {
                        _validatedError = LicenseFileV4ValidatedError.RDSLicenseOnVDI;
                        _validatedErrorText = "RDS license detected, but VDI device detected";
                        return false;
                    }
                }
                else if (_licenseType == LicenseType.VdiDevice)
                {
                    OSDetection osd = new OSDetection();

                    if (osd.IsRDSInstalled)
                    {
                        _validatedError = LicenseFileV4ValidatedError.VDILicenseOnRDS;
                        _validatedErrorText = "VDI license detected, but RDS server detected";
                        return false;
                    }
                }
                else if (_licenseType == LicenseType.DnsAnyDevice)
                {
                    // A null or empty domain is rejected before comparing, with the same error
                    // code as a mismatch.
                    string computerDnsDomain = Utils.Environment.GetComputerDomainName();

                    if (computerDnsDomain == null || computerDnsDomain.Length == 0)
                    {
                        _validatedError = LicenseFileV4ValidatedError.InvalidDnsDomainName;
                        _validatedErrorText = "Could not retreive computer domain name";
                        return false;
                    }

                    // Both names are lowercased first, so a difference in case alone still
                    // matches.
                    if (!computerDnsDomain.ToLower().Equals(_dnsDomain))
                    {
                        _validatedError = LicenseFileV4ValidatedError.InvalidDnsDomainName;
                        _validatedErrorText = "Computer domain name (" + computerDnsDomain.ToLower() + ") does not match the licensed company (" + _dnsDomain + ")";
                        return false;
                    }
                }
            }


            // Only Enterprise and TrialMini licenses from version 3 on face this check. It is
            // skipped when the product date is null.
            if (_editionType == EditionType.Enterprise || _editionType == EditionType.TrialMini)
            {
                // The test is >=, so a product subscription date equal to the license's
                // subscription date already fails as expired.
                if (_version >= 3 && _productSubscriptionDate != null && _productSubscriptionDate >= _subscriptionDate)
                {
                    _validatedError = LicenseFileV4ValidatedError.SubscriptionExpired;
                    _validatedErrorText = "Your license subscription has expired. This license is no longer valid for this version of " + _productType.ToString();
                    return false;
                }
            }

            // Reached only when no earlier check returned false; this is the only place that sets
            // _valid.
            _valid = true;
            _validatedErrorText = "License Valid";
            _validatedError = LicenseFileV4ValidatedError.LicenseValid;

            return true;
        }

        public string Company
        {
            get { return _company; }
        }
    }

}

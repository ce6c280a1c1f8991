/*
 * Shows a license key's decoded details in a read-only form and lets the user paste and test a new
 * key. LoadLicense, for a key supplied by code, and the test button both pass the key through
 * ApplyLicense. ApplyLicense tries each ProductType until the decoder reports a valid license,
 * then fills the disabled fields. Each caller then checks the product type, reports errors and,
 * for trial and SaaS editions, warns of near or past expiry. A key that passes is kept in
 * _licenseKey and exposed through LicenseKey, but only the test button raises LicenseUpdated.
 */
using System;
using System.Windows.Forms;
using PrileRex.Core.Security;
using DevExpress.XtraEditors;
using PrileRex.Core.Products;

namespace PrileRex.Core.UI
{
    public partial class LicensingV3Control : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Meaningful only when _isProductTypeSupplied is true; the product-match checks in
        /// LoadLicense, ApplyLicense and the test handler are skipped otherwise.
        /// </summary>
        ProductType _productType;
        bool _isProductTypeSupplied;
        /// <summary>
        /// Passed unchanged to the decoder for every product type tried in ApplyLicense.
        /// </summary>
        int _minLicenseVersion;
        /// <summary>
        /// When false, ApplyLicense never writes the key into the memo, so a loaded key stays
        /// hidden.
        /// </summary>
        bool _showLicenseKey;
        /// <summary>
        /// Warning window in days for expiring editions; 0 or a negative value turns the "expires
        /// in" prompt off but still leaves the "has expired" message.
        /// </summary>
        int _promptExpiryDays;
        DateTime _date;
        LicenseFileV4 _licenseFile;
        /// <summary>
        /// Set only after a key passes every check, so it stays null until LoadLicense or the test
        /// button accepts one.
        /// </summary>
        string _licenseKey;

        /// <summary>
        /// Fires when a new license file is processed
        /// </summary>
        public event EventHandler LicenseUpdated;

        /// <summary>
        /// Get the string representation of an existing license
        /// </summary>
        public string LicenseKey
        {
            get { return _licenseKey; }
        }

        /// <summary>
        /// Use this or the next overload to require a specific product; the extra date is stored in
        /// _date.
        /// </summary>
        public LicensingV3Control(ProductType productType, int minLicenseVersion, bool showLicenseKey, int promptExpiryDays, DateTime date)
        {
            _isProductTypeSupplied = true;
            _productType = productType;
            _minLicenseVersion = minLicenseVersion;
            _showLicenseKey = showLicenseKey;
            _promptExpiryDays = promptExpiryDays;
            _date = date;

            _licenseKey = null;
            _licenseFile = null;

            InitializeComponent();
        }

        public LicensingV3Control(ProductType productType, int minLicenseVersion, bool showLicenseKey, int promptExpiryDays)
        {
            _isProductTypeSupplied = true;
            _productType = productType;
            _minLicenseVersion = minLicenseVersion;
            _showLicenseKey = showLicenseKey;
            _promptExpiryDays = promptExpiryDays;

            _licenseKey = null;
            _licenseFile = null;

            InitializeComponent();
        }

        /// <summary>
        /// Accepts a license for any product, because _isProductTypeSupplied is false and the
        /// product-match checks are skipped.
        /// </summary>
        public LicensingV3Control(int minLicenseVersion, bool showLicenseKey, int promptExpiryDays)
        {
            _isProductTypeSupplied = false;
            _minLicenseVersion = minLicenseVersion;
            _showLicenseKey = showLicenseKey;
            _promptExpiryDays = promptExpiryDays;

            _licenseKey = null;
            _licenseFile = null;

            InitializeComponent();
        }
        
        /// <summary>
        /// Decodes a key supplied by code, fills the fields, shows any error or expiry message and
        /// returns the decoder's ValidatedError. It does not raise LicenseUpdated.
        /// </summary>
        public LicenseFileV4ValidatedError LoadLicense(string licenseKey)
        {
            try
            {
                // load an existing licene as a reset
                _licenseFile = ApplyLicense(licenseKey);

                // An undecodable key jumps to the catch below and gets only the generic message,
                // while a decoded but invalid one gets its specific error text further down.
                if (_licenseFile == null || !_licenseFile.Validated)
                    throw new Exception();

                // ApplyLicense already leaves the fields empty on a mismatch; this reports it and
                // returns before _licenseKey is touched.
                if (_isProductTypeSupplied && _licenseFile.ProductType != _productType)
                {
                    // if we've supplied a product type, validate it
                    XtraMessageBox.Show(String.Format("The license supplied is not a valid {0} license", _productType)
                        , _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);

                    return LicenseFileV4ValidatedError.InvalidProductType;
                }

                // An invalid license shows the decoder's error text and is not stored. Any key
                // accepted earlier stays in _licenseKey.
                if (!_licenseFile.IsValidLicense)
                {
                    // check validation
                    XtraMessageBox.Show(_licenseFile.ValidatedErrorText, _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    // is the license an expired type?
                    if (_licenseFile.EditionType == EditionType.ExtendedTrial)
                    {
                        // Only trial and the two SaaS editions get expiry prompts. For example,
                        // with _promptExpiryDays = 14 and DaysToExpire = 10, the prompt reads
                        // "expires in 10 days". An expired license is still stored, because the
                        // warning does not stop the method.
                        if (_licenseFile.HasExpired)
                            XtraMessageBox.Show(String.Format("Your trial license has expired"), _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        else if (_promptExpiryDays > 0 && _licenseFile.DaysToExpire <= _promptExpiryDays)
                            XtraMessageBox.Show(String.Format("Your trial license expires " + ExpiresText(_licenseFile.DaysToExpire)), _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else if (_licenseFile.EditionType == EditionType.Saas)
                    {
                        if (_licenseFile.HasExpired)
                            XtraMessageBox.Show(String.Format("Your Enterprise (SaaS) license has expired"), _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        else if (_promptExpiryDays > 0 && _licenseFile.DaysToExpire <= _promptExpiryDays)
                            XtraMessageBox.Show(String.Format("Your Enterprise (SaaS) license expires " + ExpiresText(_licenseFile.DaysToExpire)), _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else if (_licenseFile.EditionType == EditionType.PlusSaas)
                    {
                        if (_licenseFile.HasExpired)
                            XtraMessageBox.Show(String.Format("Your Enterprise Plus (SaaS) license has expired"), _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        else if (_promptExpiryDays > 0 && _licenseFile.DaysToExpire <= _promptExpiryDays)
                            XtraMessageBox.Show(String.Format("Your Enterprise Plus (SaaS) license expires " + ExpiresText(_licenseFile.DaysToExpire)), _licenseFile.ProductType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }

                    // Reached only for a valid license of the required product, whether or not it
                    // has expired.
                    _licenseKey = licenseKey;
                }
            }
            catch (Exception)
            {
                XtraMessageBox.Show("The current license is invalid", "HellO", MessageBoxButtons.OK, MessageBoxIcon.Error);                
            }

            return _licenseFile.ValidatedError;
        }

        private void LicensingV3Control_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Tries every ProductType value in declaration order and keeps the first decode that
        /// reports IsValidLicense. If none is valid, the result of the last attempt is returned.
        /// The fields are filled only for a valid license that matches the required product;
        /// otherwise they keep their previous contents.
        /// </summary>
        private LicenseFileV4 ApplyLicense(string licenseKey)
        {
            LicenseFileV4 licenseFile = null;

            // brute force to find correct product
            foreach (ProductType productType in Enum.GetValues(typeof(ProductType)))
            {
                licenseFile = Squiggles.GetDetailsFromKeyV4(licenseKey, _minLicenseVersion, productType, null, true);
                if (licenseFile.IsValidLicense)
                    break;
            }

            if (licenseFile.IsValidLicense)
            {
                // Filling the fields calls GetEditionIndex and GetTypeIndex, which throw on
                // unmapped values; callers catch this and show their generic invalid-license
                // message.
                if (!_isProductTypeSupplied || (_isProductTypeSupplied && licenseFile.ProductType == _productType))
                {
                    // populate the details automatically                
                    teProduct.Text = licenseFile.ProductType.ToString();
                    teCompany.Text = licenseFile.Company;
                    cbeEdition.SelectedIndex = GetEditionIndex(licenseFile.EditionType);
                    cbeType.SelectedIndex = GetTypeIndex(licenseFile.LicenseType);
                    teSeats.Text = licenseFile.Count.ToString();

                    // The date is assigned first and then, for non-expiring editions, the shown
                    // text is overwritten with "Never".
                    deExpiry.DateTime = licenseFile.Expiry;
                    if (licenseFile.EditionType == EditionType.Perpetual ||
                        licenseFile.EditionType == EditionType.PlusPerpetual ||
                        licenseFile.EditionType == EditionType.Community)
                    {
                        deExpiry.Text = "Never";
                    }

                    // Subscription expiry is shown as a date only for the two perpetual editions;
                    // Community, trial and SaaS all show "Never" here.
                    deSubsExpiry.DateTime = licenseFile.SubscriptionDate;
                    if (licenseFile.EditionType != EditionType.Perpetual &&
                        licenseFile.EditionType != EditionType.PlusPerpetual)
                    {
                        deSubsExpiry.Text = "Never";
                    }

                    if (_showLicenseKey)
                        meLicense.Text = licenseKey;

                    // The DNS domain labels are shown only for Academic licenses and hidden
                    // otherwise, so a previously loaded Academic key does not leave them visible.
                    if (licenseFile.LicenseType == LicenseType.Academic)
                    {
                        leDnsDomainValue.Text = licenseFile.DnsDomain;
                        leDnsDomain.Visible = true;
                        leDnsDomainValue.Visible = true;
                    }
                    else
                    {
                        leDnsDomain.Visible = false;
                        leDnsDomainValue.Visible = false;
                    }
                }
            }

            return licenseFile;
        }

        /// <summary>
        /// Returns the position in cbeEdition's item list, which the designer fills in this same
        /// order. Any new EditionType needs both a case here and a new item there.
        /// </summary>
        int GetEditionIndex(EditionType editionType)
        {
            switch (editionType)
            {
                case EditionType.Community:
                    return 0;
                case EditionType.ExtendedTrial:
                    return 1;
                case EditionType.Perpetual:
                    return 2;
                case EditionType.Saas:
                    return 3;
                case EditionType.PlusPerpetual:
                    return 4;
                case EditionType.PlusSaas:
                    return 5;
                default:
                    throw (new Exception("Invalid Edition Type"));
            }
        }

        /// <summary>
        /// Returns the position in cbeType's item list, in the designer's item order. Academic maps
        /// to the fourth entry. An unmapped type throws.
        /// </summary>
        int GetTypeIndex(LicenseType licenseType)
        {
            switch (licenseType)
            {
                case LicenseType.Na:
                    return 0;
                case LicenseType.VirtualDesktop:
                    return 1;
                case LicenseType.Rds:
                    return 2;
                case LicenseType.Academic:
                    return 3;
                default:
                    throw (new Exception("Invalid License Type"));
            }
        }

        /// <summary>
        /// Validates the key typed into the memo. On success it stores the key and raises
        /// LicenseUpdated; on any failure it clears the memo, except when the decode throws.
        /// </summary>
        private void sbTestLicense_Click(object sender, EventArgs e)
        {
            try
            {
                // Cleared first so that LicenseKey reads null whenever this test fails.
                _licenseKey = null;
                var licenseFile = ApplyLicense(meLicense.Text);

                // Unlike LoadLicense, validity is checked before product type here, so an invalid
                // key gets the decoder's error text even when a product is required.
                if (!licenseFile.Validated)
                    throw new Exception();

                if (!licenseFile.IsValidLicense)
                {
                    // check validation
                    XtraMessageBox.Show(licenseFile.ValidatedErrorText, _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    meLicense.Text = "";
                }
                else
                {
                    // A valid license for another product is rejected and the memo emptied, which
                    // also disables the test button through meLicense_EditValueChanged.
                    if (_isProductTypeSupplied && licenseFile.ProductType != _productType)
                    {
                        // if we've supplied a product type, validate it
                        XtraMessageBox.Show(String.Format("This license is not a valid {0} license", _productType)
                            , _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        meLicense.Text = "";

                    }
                    else
                    {
                        // is the license an expired type?
                        if (licenseFile.EditionType == EditionType.ExtendedTrial)
                        {
                            if (licenseFile.HasExpired)
                                XtraMessageBox.Show("Your trial license has already expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            else if (_promptExpiryDays > 0 && licenseFile.DaysToExpire <= _promptExpiryDays)
                                XtraMessageBox.Show("Your trial license expires " + ExpiresText(licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                        else if (licenseFile.EditionType == EditionType.Saas)
                        {
                            if (licenseFile.HasExpired)
                                XtraMessageBox.Show("Your Enterprise (SaaS) license has already expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            else if (_promptExpiryDays > 0 && licenseFile.DaysToExpire <= _promptExpiryDays)
                                XtraMessageBox.Show("Your Enterprise (SaaS) license expires " + ExpiresText(licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                        else if (licenseFile.EditionType == EditionType.PlusSaas)
                        {
                            if (licenseFile.HasExpired)
                                XtraMessageBox.Show("Your Enterprise Plus (SaaS) license has already expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            else if (_promptExpiryDays > 0 && licenseFile.DaysToExpire <= _promptExpiryDays)
                                XtraMessageBox.Show("Your Enterprise Plus (SaaS) license expires " + ExpiresText(licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }

                        // Read from the memo, not the decoded file, so listeners to LicenseUpdated
                        // can fetch exactly the text that was tested through LicenseKey.
                        _licenseKey = meLicense.Text;
                        LicenseUpdated?.Invoke(this, new EventArgs());
                    }
                }
            }
            catch (Exception)
            {
                XtraMessageBox.Show("The license is invalid", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Wording for expiry prompts: 3 gives "in 3 days", 1 gives "in 1 day", and 0 or a negative
        /// count gives "today".
        /// </summary>
        string ExpiresText(int daysToExpire)
        {
            if (daysToExpire > 1)
                return "in " + daysToExpire.ToString() + " days";
            else if (daysToExpire == 1)
                return "in " + daysToExpire.ToString() + " day";
            else
                return "today";
        }

        /// <summary>
        /// The designer starts the test button disabled; this enables it only while the memo holds
        /// text.
        /// </summary>
        private void meLicense_EditValueChanged(object sender, EventArgs e)
        {
            if (meLicense.Text.Length > 0)
                sbTestLicense.Enabled = true;
            else
                sbTestLicense.Enabled = false;
        }
    }
}

/*
 * Wraps a licensing dialog for one product type. Callers set the key and display options, call
 * Show, then read NewLicenseApplied and LicenseKey to see whether the dialog returned a different
 * key. Settings reach the dialog only when Show runs.
 */
using System.Windows.Forms;
using PrileRex.Core.Products;
using PrileRex.Core.Licensing;
using DevExpress.XtraSplashScreen;
using PrileRex.Core.Windows;

namespace PrileRex.Core.UI
{
    public class Licensing
    {

        private string _licenseKey;
        private PrileRex.Core.Products.ProductType _productType;
        private bool _newLicenseApplied;
        private int _promptExpiryDays;
        private bool _showLicenseKey;



        public Licensing(ProductType productType)
        {
            _productType = productType;
            // Defaults to 7 unless PromptExpiryDays is set before Show.
            _promptExpiryDays = 7;
            _newLicenseApplied = false;
            _showLicenseKey = false;
        }

        public string LicenseKey
        {
            get { return _licenseKey; }
            set { _licenseKey = value; }
        }

        public bool NewLicenseApplied
        {
            get { return _newLicenseApplied; }
        }

        /// <summary>
        /// Write-only; the value is used only when Show passes it to the dialog.
        /// </summary>
        public int PromptExpiryDays
        {
            set { _promptExpiryDays = value; }
        }

        public bool ShowLicenseKey
        {
            get { return _showLicenseKey; }
            set { _showLicenseKey = value; }
        }

        public void Show()
        {
            LicensingForm dlg = new LicensingForm(_productType);
            dlg.LicenseKey = _licenseKey;
            dlg.PromptExpiryDays = _promptExpiryDays;
            dlg.ShowLicenseKey = _showLicenseKey;
            dlg.ShowDialog();
            // A null key, or one equal to the current key, leaves both fields unchanged. Once set,
            // NewLicenseApplied stays true on later calls.
            if (dlg.LicenseKey != null && dlg.LicenseKey != _licenseKey)
            {
                _newLicenseApplied = true;
                _licenseKey = dlg.LicenseKey;
            }
        }

    }
}

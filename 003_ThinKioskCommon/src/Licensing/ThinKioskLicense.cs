using System;
using PrileRex.Core.Products;
using PrileRex.Core.Security;

namespace ThinKiosk.Common.Licensing
{
    /// <summary>The licence the running program validated; empty (Company null) when it has none.</summary>
    public static class ThinKioskLicense
    {
        public static LicenseFileV4 License { get; set; }

        public static string Company => License?.Company;
        public static int Count => License?.Count ?? 0;
        public static EditionType EditionType => License?.EditionType ?? default(EditionType);
        public static DateTime Expiry => License?.Expiry ?? DateTime.MinValue;
        public static DateTime SubscriptionDate => License?.SubscriptionDate ?? DateTime.MinValue;
    }
}

using PrileRex.Core.Products;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration
{
    public static class ProfileSchemaVersionHandler
    {
        /// <summary>
        /// The schema of the profiles this build writes.
        /// </summary>
        public const int CurrentSchemaVersion = 1;
    }

    /// <summary>
    /// Fits a profile to a product: settings the product has no page for are put back to their
    /// defaults, and the product's fixed settings are set. It runs the same way on load and on
    /// save (saving).
    /// </summary>
    public static class ProfileProductHandler
    {
        public static void ApplyOverrides(TKProfile profile, ProductType product, bool saving = false)
        {
            var fresh = new TKProfile();

            if (ProductManager.IsEnabled(product, ProductCapabilities.SecureRemoteWorker))
            {
                profile.ThinKiosk.KioskMode = KioskMode.SRW;
                profile.ComputerSettings.StartupScript = fresh.ComputerSettings.StartupScript;
                profile.ComputerSettings.PowerOptions = fresh.ComputerSettings.PowerOptions;
                profile.ComputerSettings.AuthenticationSettings = fresh.ComputerSettings.AuthenticationSettings;
            }
            else
            {
                if (profile.ThinKiosk.KioskMode == KioskMode.SRW)
                {
                    profile.ThinKiosk.KioskMode = KioskMode.ThinKiosk;
                }

                profile.EndPointSecurity.DualPersona = fresh.EndPointSecurity.DualPersona;
                profile.EndPointSecurity.AMP = fresh.EndPointSecurity.AMP;
                profile.EndPointSecurity.DEP = fresh.EndPointSecurity.DEP;
                profile.EndPointSecurity.PES = fresh.EndPointSecurity.PES;
            }
        }
    }
}

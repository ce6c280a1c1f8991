using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Profile
{
    /// <summary>
    /// The configuration profile that the editor writes and every program of the suite reads.
    /// A new instance holds every section and every list, so pages can fill it in place.
    /// </summary>
    public partial class TKProfile
    {
        /// <summary>
        /// The newest profile structure this build reads and writes.
        /// </summary>
        public const int CurrentProfileVersion = 6;

        public int ProfileVersion { get; set; }
        public int SchemaVersion { get; set; }
        public ThinKioskConfig ThinKiosk { get; set; } = new ThinKioskConfig();
        public AppearanceConfig Appearance { get; set; } = new AppearanceConfig();
        public ApplicationsConfig Applications { get; set; } = new ApplicationsConfig();
        public SecureBrowser SecureBrowser { get; set; } = new SecureBrowser();
        public AccessPoliciesConfig AccessPolicies { get; set; } = new AccessPoliciesConfig();
        public ComputerSettingsConfig ComputerSettings { get; set; } = new ComputerSettingsConfig();
        public EndPointProtectionConfig EndPointProtection { get; set; } = new EndPointProtectionConfig();
        public EndPointSecurityConfig EndPointSecurity { get; set; } = new EndPointSecurityConfig();
        public AdministrationConfig Administration { get; set; } = new AdministrationConfig();
        public SoftwarePackageInstallationConfig SoftwarePackageInstallation { get; set; } = new SoftwarePackageInstallationConfig();
        public ClientPathsConfig ClientPaths { get; set; } = new ClientPathsConfig();
        public PrileRexVDAConfig PrileRexVDA { get; set; } = new PrileRexVDAConfig();
        public ValidationToolSettings ValidationToolSettings { get; set; } = new ValidationToolSettings();

        public static TKProfile CreateDefaultProfile(ProductType product)
        {
            var profile = new TKProfile { ProfileVersion = CurrentProfileVersion, SchemaVersion = ProfileSchemaVersionHandler.CurrentSchemaVersion };

            profile.Appearance.WindowPercent = 100;
            profile.Appearance.ShowMaximised = true;
            profile.Appearance.RibbonStatusBar.Clock = Clock.Show24;
            profile.ThinKiosk.KioskBar.TimeFormat = Clock.Show24;
            profile.ThinKiosk.KioskBar.HoverTime = KioskBarHoverTime.Normal;
            profile.ThinKiosk.KioskBar.Stacking = new ValueBool<int>(false, 1);
            profile.AccessPolicies.Bandwidth.UseManagementServer = new ValueBool<int>(true, 1);
            profile.EndPointProtection.WindowsUpdate.DetectionDays = 1;
            profile.EndPointProtection.FirewallSettings.ReapplyFirewallSettings = new ValueBool<int>(false, 15);
            profile.ThinKiosk.Watermarking.TransparencyPercent = 50;
            profile.AccessPolicies.RepeatInterval = new ValueBool<int>(false, 15);
            profile.ComputerSettings.PowerOptions.WarningDuration = 60;
            profile.Administration.ScreenCapture.SMTPServerPort = 25;
            profile.EndPointSecurity.DualPersona.VolumeSize = 2;
            profile.EndPointSecurity.TempStorage.VolumeSize = 2;
            profile.SoftwarePackageInstallation.SecureApps.VolumeSize = 4;

            var validation = profile.ValidationToolSettings;
            validation.IsScreenWelcomeShown = validation.IsScreenUserDataShown = validation.IsScreenTestShown = true;
            validation.IsScreenCompletedShown = validation.IsScreenResultShown = true;
            validation.HelpLinks = new BindingList<ValidationToolSettings.HelpLink>(
                System.Enum.GetValues(typeof(ValidationToolSettings.ValidationTest)).Cast<ValidationToolSettings.ValidationTest>()
                    .Select(test => new ValidationToolSettings.HelpLink { Test = test }).ToList());

            ProfileProductHandler.ApplyOverrides(profile, product);

            return profile;
        }

        /// <summary>
        /// Reads a profile written by Export; no data gives the product's default profile.
        /// </summary>
        public static TKProfile Import(string profileData, ProductType product)
        {
            if (string.IsNullOrWhiteSpace(profileData))
            {
                return CreateDefaultProfile(product);
            }

            return JsonConvert.DeserializeObject<TKProfile>(profileData);
        }

        public static string Export(TKProfile profile) => JsonConvert.SerializeObject(profile);

        /// <summary>
        /// False for a profile of a newer structure than this build knows, which saving would cut.
        /// </summary>
        public static bool IsValidVersion(TKProfile profile) => profile.ProfileVersion <= CurrentProfileVersion;

        public static void UpdateVersion(TKProfile profile) => profile.ProfileVersion = CurrentProfileVersion;
    }
}

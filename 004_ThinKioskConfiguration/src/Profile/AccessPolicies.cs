using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine.Configuration;
using ThinKiosk.Configuration.AccessPolicies;

namespace ThinKiosk.Configuration.AccessPolicies
{
    public enum APConditionCategory
    {
        [EditorDescription("Network")] Network,
        [EditorDescription("Windows Update")] WindowsUpdate,
        [EditorDescription("Security Centre")] SecurityCentre
    }

    /// <summary>
    /// What an access policy rule tests on the device; the settings of the access policy pages
    /// give the limits.
    /// </summary>
    public enum APConditionType
    {
        [EditorDescription("Public IP Address"), EditorCategory(APConditionCategory.Network)]
        [EditorType(ValueTypes.String), StringComparer(System.StringComparison.OrdinalIgnoreCase)]
        PublicIPAddress,

        [EditorDescription("Public IP Address Changed"), EditorCategory(APConditionCategory.Network)]
        [EditorType(ValueTypes.Boolean)]
        PublicIPAddressChanged,

        [EditorDescription("Download Time (Seconds)"), EditorCategory(APConditionCategory.Network)]
        [EditorType(ValueTypes.Integer)]
        DownloadSeconds,

        [EditorDescription("Upload Time (Seconds)"), EditorCategory(APConditionCategory.Network)]
        [EditorType(ValueTypes.Integer)]
        UploadSeconds,

        [EditorDescription("Updates Older Than Limit"), EditorCategory(APConditionCategory.WindowsUpdate)]
        [EditorType(ValueTypes.Boolean)]
        UpdatesOlderThan,

        [EditorDescription("Definition Updates Older Than Limit"), EditorCategory(APConditionCategory.WindowsUpdate)]
        [EditorType(ValueTypes.Boolean)]
        DefinitionUpdatesOlderThan,

        [EditorDescription("Selected Updates Installed"), EditorCategory(APConditionCategory.WindowsUpdate)]
        [EditorType(ValueTypes.Boolean)]
        SelectedUpdatesInstalled,

        [EditorDescription("Update Check Failed"), EditorCategory(APConditionCategory.WindowsUpdate)]
        [EditorType(ValueTypes.Boolean)]
        FailedUpdateCheck,

        [EditorDescription("Anti-Virus Enabled"), EditorCategory(APConditionCategory.SecurityCentre)]
        [EditorType(ValueTypes.Boolean)]
        AntiVirusEnabled,

        [EditorDescription("Firewall Enabled"), EditorCategory(APConditionCategory.SecurityCentre)]
        [EditorType(ValueTypes.Boolean)]
        FirewallEnabled
    }

    /// <summary>
    /// Where a rule applies and what it tells the user, kept as JSON in the rule's CustomData.
    /// </summary>
    public class APAdditionalData
    {
        public bool IsStartup { get; set; }
        public bool IsRepeat { get; set; }
        public bool IsValidationTool { get; set; }
        public string UserMessage { get; set; }
    }

    /// <summary>
    /// The progress of one rule while the machine service scans.
    /// </summary>
    public enum APState { Idle, Evaluating, Evaluated }
}

namespace ThinKiosk.Configuration.Profile
{
    public class AccessPoliciesConfig : PrileRex.Core.DecisionEngine.Configuration.Configuration<APConditionType, ContinueAction>
    {
        public ValueBool<int> RepeatInterval { get; set; } = new ValueBool<int>();
        public BandwidthConfig Bandwidth { get; set; } = new BandwidthConfig();
        public PublicIPAddressConfig PublicIPAddress { get; set; } = new PublicIPAddressConfig();
        public APWindowsUpdateConfig WindowsUpdate { get; set; } = new APWindowsUpdateConfig();
    }

    public class BandwidthConfig
    {
        public ValueBool<int> UseManagementServer { get; set; } = new ValueBool<int>();
        public string DownloadUrl { get; set; }
        public int UploadSize { get; set; }
        public ValueBool<int> DownloadSeconds { get; set; } = new ValueBool<int>();
        public ValueBool<int> UploadSeconds { get; set; } = new ValueBool<int>();
    }

    public class PublicIPAddressConfig
    {
        public uint ChangedMask { get; set; }
    }

    public class APWindowsUpdateConfig : UpdateAgeConfig
    {
        public int FailedUpdateCheckDays { get; set; }
    }
}

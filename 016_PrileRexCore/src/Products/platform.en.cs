namespace PrileRex.Core.Products
{
    /// <summary>
    /// Product type.
    /// </summary>
    public enum ProductType
    {
        /// <summary>A type of the product.</summary>
        ThinKiosk = 0,

        /// <summary>A type of the product.</summary>
        ThinIO,

        /// <summary>A type of the product.</summary>
        IntelliPerform,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("PrileRex Connector")]
        Connector,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("Secure Remote Worker")]
        SecureRemoteWorker,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("PrileRex VDA")]
        PrileRexVDA,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("PrileRex Management Server")]
        ManagementServer,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("PrileRex Management Console")]
        ManagementConsole,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("Validation Tool")]
        ValidationTool,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("Management PowerShell Module")]
        ManagementPSModule,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("PrileRex Desktop Agent")]
        TDA,

        /// <summary>A type of the product.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("IntelliPerform V5.2+")]
        IntelliPerformV52,

        /// <summary>
        /// Invalid lies far above the consecutive product numbers, so new products can be added
        /// before it without renumbering.
        /// </summary>
        Invalid = 65534,

        /// <summary>Desktop-as-a-service end point.</summary>
        DaaSEndPoint = 12,

        /// <summary>ThinStealth.</summary>
        ThinStealth = 13,

        /// <summary>Read-only profile editing.</summary>
        ReadOnly = 14,

        /// <summary>Write filter.</summary>
        WriteFilter = 15,

        /// <summary>Enterprise feature set (profile editor macros).</summary>
        Enterprise = 16,

        /// <summary>No product restriction.</summary>
        Unrestricted = 17,

        /// <summary>Every product.</summary>
        All = 18,

        /// <summary>Another name for SecureRemoteWorker.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("Secure Remote Worker")]
        SRW = SecureRemoteWorker,

        /// <summary>Another name for ThinKiosk.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("ThinKiosk")]
        Kiosk = ThinKiosk,

        /// <summary>No product: another name for Invalid.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("Invalid")]
        None = Invalid,

        /// <summary>Unknown product: another name for Invalid.</summary>
        [PrileRex.Core.ComponentModel.EditorDescription("Invalid")]
        Unknown = Invalid,
    }

    /// <summary>
    /// Flags enumeration indicating product capabilities.
    /// </summary>
    [System.Flags()]
    public enum ProductCapabilities : int
    {
        /// <summary>An enum constant representing the none option.</summary>
        None = 0,

        /// <summary>An enum constant representing the secure remote worker option.</summary>
        SecureRemoteWorker = 1,

        /// <summary>An enum constant representing the multi profile support option.</summary>
        MultiProfileSupport = 2,

        /// <summary>An enum constant representing the secure applications option.</summary>
        SecureApps = 4,

        /// <summary>An enum constant representing the device analytics option.</summary>
        DeviceAnalytics = 8,

        /// <summary>An enum constant representing all option.</summary>
        All = -1,

        /// <summary>Plus features apply to Enterprise licences.</summary>
        PlusAppliesToEnterprise = 1 << 4,

        /// <summary>Generic kiosk mode.</summary>
        KioskModeGeneric = 1 << 5,

        /// <summary>Special project features.</summary>
        SpecialProject = 1 << 6,

        /// <summary>SSO hidden for a non-local broker.</summary>
        HideSSOForNonLocalBroker = 1 << 7,

        /// <summary>Full configuration.</summary>
        FullConfiguration = 1 << 8,

        /// <summary>ThinKiosk Enterprise Plus.</summary>
        TK_Enterprise_Plus = 1 << 9,

        /// <summary>PrileRex VDA.</summary>
        PrileRexVDA = 1 << 10,

        /// <summary>Enterprise Plus features.</summary>
        EnterprisePlusFeatures = 1 << 11,

        /// <summary>Restricted session settings.</summary>
        RestrictedSessionSettings = 1 << 12,

        /// <summary>Applications can be removed.</summary>
        CanRemoveApps = 1 << 13,

        /// <summary>Citrix pass-through authentication.</summary>
        CitrixPassthroughAuthentication = 1 << 14,

        /// <summary>Ducati features.</summary>
        DucatiCapable = 1 << 15,

        /// <summary>Management features.</summary>
        IsManager = 1 << 16,

        /// <summary>Policies.</summary>
        Policies = 1 << 17,

        /// <summary>Enterprise features.</summary>
        Enterprise = 1 << 18,

        /// <summary>Licensed by the creator.</summary>
        LicensedByCreator = 1 << 19,

        /// <summary>Power management.</summary>
        PowerManagement = 1 << 20,

        /// <summary>ThinKiosk features.</summary>
        ThinKiosk = 1 << 21,

        /// <summary>Single RDS web app mode.</summary>
        SingleRDSWebAppMode = 1 << 22,

        /// <summary>Windows features.</summary>
        Windows = 1 << 23,

        /// <summary>Simple mode.</summary>
        SimpleMode = 1 << 24,

        /// <summary>PrileRex radio.</summary>
        PrileRexRadio = 1 << 25,

        /// <summary>Restricted mode.</summary>
        Restricted = 1 << 26,

        /// <summary>Another name for SecureRemoteWorker.</summary>
        SRW = SecureRemoteWorker,
    }

    /// <summary>
    /// Defines a PrileRex application edition specification.
    /// </summary>
    public enum EditionType
    {
        /// <summary>
        /// Community edition. This edition will display advertising text.
        /// </summary>
        Community = 0,

        /// <summary>
        /// Trial edition. This edition will display advertising text. This edition does not have ThinPrint, ODBC or client OS PC support.
        /// </summary>
        Trial,

        /// <summary>
        /// Enterprise edition. This is the fully licensed professional edition of the product.
        /// </summary>
        Enterprise,

        /// <summary>
        /// Checkout edition. This edition will display advertising text.
        /// </summary>
        Checkout,

        /// <summary>
        /// Software as a service edition. This is the fully licensed professional edition of the product.
        /// </summary>
        SaaS,

        /// <summary>
        /// Enterprise edition. This is the fully licensed professional edition of the product.
        /// </summary>
        EnterprisePlus,

        /// <summary>
        /// Software as a service edition. This is the fully licensed professional edition of the product.
        /// </summary>
        SaaSPlus,

        /// <summary>
        /// Invalid lies far above the consecutive edition numbers, so new editions can be added
        /// before it.
        /// </summary>
        Invalid = 65534,

        /// <summary>Mini edition.</summary>
        Mini = 7,

        /// <summary>Trial of the Mini edition.</summary>
        TrialMini = 8,

        /// <summary>Trial of the Enterprise edition.</summary>
        TrialEnterprise = 9,

        /// <summary>Evaluation edition (time limited).</summary>
        Evaluation = 10,

        /// <summary>Educational edition (time limited).</summary>
        Educational = 11,

        /// <summary>Standard edition.</summary>
        Standard = 12,

        /// <summary>Enterprise Plus with VPN, as a service.</summary>
        VPNEnterprisePlusSaaS = 13,

        /// <summary>Extended trial edition.</summary>
        ExtendedTrial = 14,

        /// <summary>Another name for Trial.</summary>
        TRIAL = Trial,

        /// <summary>Another name for Community.</summary>
        COMMUNITY = Community,

        /// <summary>Another name for Enterprise.</summary>
        ENTERPRISE = Enterprise,

        /// <summary>Another name for SaaS.</summary>
        SAAS = SaaS,

        /// <summary>Another name for SaaS.</summary>
        Saas = SaaS,

        /// <summary>Another name for SaaS.</summary>
        EnterpriseSaaS = SaaS,

        /// <summary>Another name for SaaSPlus.</summary>
        PlusSaas = SaaSPlus,

        /// <summary>Another name for SaaSPlus.</summary>
        EnterprisePlusSaaS = SaaSPlus,

        /// <summary>Another name for Enterprise (a perpetual licence).</summary>
        Perpetual = Enterprise,

        /// <summary>Another name for EnterprisePlus (a perpetual licence).</summary>
        PlusPerpetual = EnterprisePlus,
    }

    /// <summary>
    /// Defines a PrileRex licensed product license type.
    /// </summary>
    public enum LicenseType
    {
        /// <summary>
        /// No license.
        /// </summary>
        NA = 0,

        /// <summary>
        /// Virtual desktop infrastructure.
        /// </summary>
        VDI = 1,

        /// <summary>
        /// Remote desktop services.
        /// </summary>
        RDS = 2,

        /// <summary>
        /// Not for resale license. Used for developing and distributable software update installations.
        /// </summary>
        NFR = 3,

        /// <summary>Any device of a licensed DNS domain.</summary>
        DnsAnyDevice = 4,

        /// <summary>Standard licence.</summary>
        Standard = 5,

        /// <summary>Academic licence.</summary>
        Academic = 6,

        /// <summary>Not a valid licence type.</summary>
        Invalid = 65534,

        /// <summary>Another name for NA.</summary>
        NONE = NA,

        /// <summary>Another name for NA.</summary>
        Na = NA,

        /// <summary>Another name for VDI.</summary>
        VdiDevice = VDI,

        /// <summary>Another name for VDI.</summary>
        VirtualDesktop = VDI,

        /// <summary>Another name for RDS.</summary>
        RdsDevice = RDS,

        /// <summary>Another name for RDS.</summary>
        Rds = RDS,

        /// <summary>Another name for DnsAnyDevice.</summary>
        DOMAIN = DnsAnyDevice,
    }
}

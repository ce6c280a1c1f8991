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
        All = -1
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
        Invalid = 65534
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
    }
}

namespace PrileRex.Core.ThinClient
{
    /// <summary>
    /// The PrileRex thin-client hardware the program runs on. The Init dialogs show the Secure
    /// Remote Worker icon when a hardware id is known, the ThinKiosk icon otherwise.
    /// </summary>
    public static class ThinClientManager
    {
        /// <summary>
        /// The id of the PrileRex thin-client device; empty when the device is none. The source
        /// tree holds no detection of such hardware, so it stays empty unless the hosting program
        /// sets it.
        /// </summary>
        public static string HardwareId { get; set; } = string.Empty;
    }
}

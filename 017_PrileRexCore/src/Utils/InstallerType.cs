namespace PrileRex.Core.Utils
{
    /// <summary>
    /// The Installer Types
    /// </summary>
    public enum InstallerType
    {
        /// <summary>
        /// The per-machine installer. User requires to be local admin for the machine.
        /// </summary>
        PerMachine = 1,

        /// <summary>
        /// The per-user installer
        /// </summary>
        PerUser
    }
}

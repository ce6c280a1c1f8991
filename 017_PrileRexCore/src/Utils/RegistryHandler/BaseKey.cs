namespace PrileRex.Core.Utils.RegistryHandler
{
    /// <summary>
    /// The base key.
    /// </summary>
    public enum BaseKey
    {
        /// <summary>
        /// The local machine.
        /// </summary>
        LocalMachine, 

        /// <summary>
        /// The current user.
        /// </summary>
        CurrentUser, 

        /// <summary>
        /// The users.
        /// </summary>
        Users
    }
}

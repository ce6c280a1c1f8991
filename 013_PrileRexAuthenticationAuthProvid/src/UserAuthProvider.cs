using System;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails
{
    /// <summary>
    /// One authentication provider assigned to a device. Type tells which slot of Details is meant
    /// to be filled.
    /// </summary>
    public class UserAuthProvider
    {
        /// <summary>
        /// Mandatory. The Authentication Provider Id, received from ThinKiosk Manager API
        /// </summary>
        public string AuthProviderId { get; set; }

        /// <summary>
        /// Μandatory. The Device Authentication Provider Id received from ThinKiosk Managet API
        /// </summary>
        public Guid DeviceAuthProviderId { get; set; }

        /// <summary>
        /// Name
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// DisplayName
        /// </summary>
        public string DisplayName { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Type
        /// </summary>
        public AuthProviderType Type { get; set; }
        public AuthProviderDetails Details { get; set; }


    }
}

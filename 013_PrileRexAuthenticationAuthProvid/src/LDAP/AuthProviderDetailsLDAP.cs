using System.Collections.Generic;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.LDAP
{
    /// <summary>
    /// Settings for a directory connection given as a list of hosts.
    /// </summary>
    public class AuthProviderDetailsLDAP
    {
        /// <summary>
        /// DomainItems for Connection.
        /// </summary>
        public List<DomainItem> DomainItems { get; set; }
        /// <summary>
        /// Return true if AuthType is MyUsers or SSO
        /// </summary>
        public bool RetainLastUsername { get; set; }
        /// <summary>
        /// Return true if AuthType is SSO
        /// </summary>
        public bool RetainLastDomainName { get; set; }
        /// <summary>
        /// DomainItems
        /// </summary>
        public class DomainItem
        {
            /// <summary>
            /// HostName for Authentication
            /// </summary>
            public string HostName { get; set; }
            /// <summary>
            /// DisplayName for Authentication
            /// </summary>
            public string DisplayName { get; set; }
        }
    }
}

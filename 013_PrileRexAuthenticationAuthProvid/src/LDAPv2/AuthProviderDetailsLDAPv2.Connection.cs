using System.Collections.Generic;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.LDAPv2
{
    /// <summary>
    /// Settings for a directory connection that may span several domains.
    /// </summary>
    public partial class AuthProviderDetailsLDAPv2
    {
        /// <summary>
        /// IP Address or FQDN to pass to LdapConnection
        /// </summary>
        public string TargetServerName { get; set; }
        /// <summary>
        /// If true, then use port 3268 (Global Catalog)
        /// </summary>
        public bool IsGlobalCataLog { get; set; }
        /// <summary>
        /// Pass 636 if SSL enabled, or pass custom port number here.
        /// </summary>
        public int CustomPortNumber { get; set; }
        /// <summary>
        /// Boolean value for UseSsl property on LDAP connection.
        /// </summary>
        public bool UseSSL { get; set; }
        /// <summary>
        /// Boolean value to allow us to ignore the certificate errors.
        /// </summary>
        public bool IgnoreCertificateErrors { get; set; }
        /// <summary>
        /// A list of domains for this target
        /// </summary>
        public List<TargetDomainItem> TargetDomains { get; set; }
        /// <summary>
        /// A list of groups for user authorisation
        /// </summary>
        public List<string> GroupAuthorisation { get; set; }
        /// <summary>
        /// RetainTargetDomain for SingleSignOn
        /// </summary>
        public bool RetainTargetDomain { get; set; }
        /// <summary>
        /// Return true if AuthType is MyUsers or SSO
        /// </summary>
        public bool RetainLastUsername { get; set; }
        /// <summary>
        /// TargetDomains
        /// </summary>
        public class TargetDomainItem
        {
            /// <summary>
            /// Domain Name for Authentication
            /// </summary>
            public string DomainName { get; set; }
            /// <summary>
            /// DisplayName for Authentication
            /// </summary>
            public string DisplayName { get; set; }
        }
    }
}

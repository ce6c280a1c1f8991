using System.Collections.Generic;

namespace PrileRex.Authentication.AuthProviderDetails.LDAPv2
{
    /// <summary>
    /// Directory settings: the attribute mapping. The connection and the groups are in
    /// AuthProviderDetailsLDAPv2.Connection.cs.
    /// </summary>
    public partial class AuthProviderDetailsLDAPv2
    {
        /// <summary>
        /// Key value pairs of LDAP attribute names and users parameters names
        /// In case there is no need for a user parameter to hold the LDAP attribute's data,
        /// then just copy the same attribute name for both the LDAP attribute's name and the Kiosk CustomValue
        /// </summary>
        public List<AttributeConfiguration_LDAPv2> AttributeConfigurations { get; set; }
    }

}

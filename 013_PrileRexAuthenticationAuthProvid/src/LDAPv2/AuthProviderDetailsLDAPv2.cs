using System.Collections.Generic;

namespace PrileRex.Authentication.AuthProviderDetails.LDAPv2
{
    /// <summary>
    /// Directory settings; unlike the Windows account provider, groups come as one comma-separated
    /// string here.
    /// </summary>
    public class AuthProviderDetailsLDAPv2
    {
        /// <summary>
        /// Key value pairs of LDAP attribute names and users parameters names
        /// In case there is no need for a user parameter to hold the LDAP attribute's data,
        /// then just copy the same attribute name for both the LDAP attribute's name and the Kiosk CustomValue
        /// </summary>
        public List<AttributeConfiguration_LDAPv2> AttributeConfigurations { get; set; }
        /// <summary>
        /// A comma seperated list of groups the user should be part of.
        /// Use CASE_INSENSITIVE syntax
        /// Unsupported characters in the list are:
        ///  1). /
        /// <returns>Optional</returns>
        /// </summary>
        public string GroupAuthorisation { get; set; }
    }

}

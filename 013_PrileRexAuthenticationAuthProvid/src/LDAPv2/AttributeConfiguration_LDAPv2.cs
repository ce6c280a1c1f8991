namespace PrileRex.Authentication.AuthProviderDetails.LDAPv2
{
    /// <summary>
    /// Maps one directory attribute to a kiosk user parameter.
    /// </summary>
    public class AttributeConfiguration_LDAPv2
    {
        /// <summary>
        /// Exact LDAP attribute name
        /// Remark: for username attribute name, the KioskCustomValue must be null
        /// </summary>
        public string ADAttributeName { get; set; }

        /// <summary>
        /// Exact ThinKiosk Manager user parameter name
        /// </summary>
        public string KioskCustomValue { get; set; }
    }

}

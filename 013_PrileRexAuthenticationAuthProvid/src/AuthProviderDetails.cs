/*
 * Groups the settings of every supported sign-in provider into one object, one property per
 * provider kind; each property is an independent settable reference, and nothing here requires or
 * checks that only one of them is filled in.
 */
using PrileRex.Authentication.AuthProviderDetails.LDAP;
using PrileRex.Authentication.AuthProviderDetails.LDAPv2;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using System.Text.Json.Serialization;
using PrileRex.Authentication.AuthProviderDetails.WindowsAccount;

namespace PrileRex.Authentication.AuthProviderDetails
{
    public class AuthProviderDetails
    {
        public AuthProviderDetailsLDAP LDAP { get; set; }
        public AuthProviderDetailsAzure Azure { get; set; }
        public AuthProviderDetailsPing Ping { get; set; }
        public AuthProviderDetailsLDAPv2 LDAPv2 { get; set; }
        public AuthProviderDetailsWindowsAccount WindowsAccount { get; set; }
        public AuthProviderDetailsOkta Okta { get; set; }

    }
}

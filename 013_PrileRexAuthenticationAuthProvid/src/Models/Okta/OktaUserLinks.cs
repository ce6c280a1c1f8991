/*
 * Link pair of a user record; both self and next use the Self href type.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaUserLinks
    {
        [JsonPropertyName("self")]
        public Self Self {get;set;}

        [JsonPropertyName("next")]
        public Self Next {get;set;}
    }
}

/*
 * Reference to a user's type, holding only its JSON id.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaUserType
    {
        [JsonPropertyName("id")]
        public string Id {get;set;}
    }
}

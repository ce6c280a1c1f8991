/*
 * Internal model holding one id read from the JSON id key.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    class OktaUserType
    {
        [JsonPropertyName("id")]
        public string Id { get; set; }
    }
}

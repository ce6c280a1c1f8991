/*
 * Models a scope grant; unlike the other Okta models here its scopeId key is camelCase.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppGrantScopes
    {
        [JsonPropertyName("scopeId")]
        public string ScopeId { get; set; }

        [JsonPropertyName("issuer")]
        public string Issuer { get; set; }
    }
}

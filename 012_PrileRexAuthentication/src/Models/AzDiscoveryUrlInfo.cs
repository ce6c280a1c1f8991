using System.Collections.Generic;
using System.Text.Json.Serialization;
using PrileRex.Authentication.Interfaces;

namespace PrileRex.Authentication.Models
{
    /// <summary>
    /// The Azure tenant's discovery document (the keys that IDiscoveryUrlInfo reads).
    /// </summary>
    internal class AzDiscoveryUrlInfo : IDiscoveryUrlInfo
    {
        [JsonPropertyName("issuer")]
        public string Issuer { get; set; }

        [JsonPropertyName("authorization_endpoint")]
        public string AuthorizationEndpoint { get; set; }

        [JsonPropertyName("token_endpoint")]
        public string TokenEndpoint { get; set; }

        [JsonPropertyName("scopes_supported")]
        public List<string> ScopesSupported { get; set; }

        [JsonPropertyName("end_session_endpoint")]
        public string EndSessionEndpoint { get; set; }

        [JsonPropertyName("response_types_supported")]
        public List<string> ResponseTypesSupported { get; set; }

        [JsonPropertyName("response_modes_supported")]
        public List<string> ResponseModesSupported { get; set; }

        [JsonPropertyName("claims_supported")]
        public List<string> ClaimsSupported { get; set; }

        [JsonPropertyName("token_endpoint_auth_methods_supported")]
        public List<string> TokenEndpointAuthMethodsSupported { get; set; }

        [JsonPropertyName("jwks_uri")]
        public string JwksUri { get; set; }
    }
}

/*
 * Models the JSON sent to register a service app, with snake_case keys set by JsonPropertyName.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppConfig
    {
        [JsonPropertyName("client_name")]
        public string ClientName { get; set; }

        [JsonPropertyName("response_types")]
        public List<string> ResponseTypes { get; set; }

        [JsonPropertyName("grant_types")]
        public List<string> GrantTypes { get; set; }

        [JsonPropertyName("token_endpoint_auth_method")]
        public string TokenEndpointAuthMethod { get; set; }

        [JsonPropertyName("application_type")]
        public string ApplicationType { get; set; }

        /// <summary>
        /// The app's public keys travel inline here, with exponent and modulus written as unpadded
        /// base64url by the PublicKey converter.
        /// </summary>
        [JsonPropertyName("jwks")]
        public Jwks Jwks { get; set; }
    }
}

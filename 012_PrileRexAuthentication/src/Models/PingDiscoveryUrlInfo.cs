/*
 * Describes a Ping discovery document as read-only properties, each mapped by JsonPropertyName to
 * its snake_case JSON key, and exposes it through IDiscoveryUrlInfo.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;
using PrileRex.Authentication.Interfaces;

namespace PrileRex.Authentication.Models
{
    internal class PingDiscoveryUrlInfo : IDiscoveryUrlInfo
    {
        /// <summary>
        /// Takes one parameter per property, in the same order as the properties are declared
        /// below.
        /// </summary>
        public PingDiscoveryUrlInfo(string issuer,
                                    string authorizationEndpoint,
                                    string tokenEndpoint,
                                    string userinfoEndpoint,
                                    string revocationEndpoint,
                                    string introspectionEndpoint,
                                    string jwksUri,
                                    bool frontchannelLogoutSupported,
                                    string endSessionEndpoint,
                                    List<string> scopesSupported,
                                    List<string> responseTypesSupported,
                                    List<string> responseModesSupported,
                                    List<string> subjectTypesSupported,
                                    List<string> claimsSupported,
                                    List<string> idTokenSigningAlgValuesSupported,
                                    List<string> tokenEndpointAuthMethodsSupported)
        {

        }

        [JsonPropertyName("issuer")]
        public string Issuer { get; }

        /// <summary>
        /// AuthorizationEndpoint and TokenEndpoint are the two members OAuthBase reads from an
        /// IDiscoveryUrlInfo when filling its authorizationUri and tokenUri slots.
        /// </summary>
        [JsonPropertyName("authorization_endpoint")]
        public string AuthorizationEndpoint { get; }

        [JsonPropertyName("token_endpoint")]
        public string TokenEndpoint { get; }

        [JsonPropertyName("userinfo_endpoint")]
        public string UserinfoEndpoint { get; }

        [JsonPropertyName("revocation_endpoint")]
        public string RevocationEndpoint { get; }

        [JsonPropertyName("introspection_endpoint")]
        public string IntrospectionEndpoint { get; }

        [JsonPropertyName("jwks_uri")]
        public string JwksUri { get; }

        /// <summary>
        /// This is the only boolean field; it maps the JSON true/false value directly.
        /// </summary>
        [JsonPropertyName("frontchannel_logout_supported")]
        public bool FrontchannelLogoutSupported { get; }

        [JsonPropertyName("end_session_endpoint")]
        public string EndSessionEndpoint { get; }

        /// <summary>
        /// The list-valued fields hold the JSON arrays of supported values, such as scopes or
        /// response types.
        /// </summary>
        [JsonPropertyName("scopes_supported")]
        public List<string> ScopesSupported { get; }

        [JsonPropertyName("response_types_supported")]
        public List<string> ResponseTypesSupported { get; }

        [JsonPropertyName("response_modes_supported")]
        public List<string> ResponseModesSupported { get; }

        [JsonPropertyName("subject_types_supported")]
        public List<string> SubjectTypesSupported { get; }

        [JsonPropertyName("claims_supported")]
        public List<string> ClaimsSupported { get; }

        [JsonPropertyName("id_token_signing_alg_values_supported")]
        public List<string> IdTokenSigningAlgValuesSupported { get; }

        /// <summary>
        /// Maps the list of client authentication methods that the token endpoint accepts.
        /// </summary>
        [JsonPropertyName("token_endpoint_auth_methods_supported")]
        public List<string> TokenEndpointAuthMethodsSupported { get; }
    }
}

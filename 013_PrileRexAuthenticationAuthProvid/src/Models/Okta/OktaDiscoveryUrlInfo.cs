/*
 * Holds the OpenID Connect discovery metadata of an Okta authorization server as an immutable
 * object. Every property is get-only and is filled only by the constructor, so System.Text.Json
 * deserializes it by calling that constructor, matching each parameter to the property of the same
 * name and reading the JSON key given by that property's JsonPropertyName. A key absent from the
 * JSON reaches the constructor as the type's default: null for strings and lists, false for the
 * boolean.
 */
using System.Collections.Generic;
using System.Text.Json;
using System.Text.Json.Serialization;
using PrileRex.Authentication.Interfaces;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaDiscoveryUrlInfo : IDiscoveryUrlInfo
    {
        /// <summary>
        /// Parameter names must keep matching the property names (case aside), or System.Text.Json
        /// cannot bind them during deserialization and throws.
        /// </summary>
        public OktaDiscoveryUrlInfo(string issuer,
            string authorizationEndpoint,
            string tokenEndpoint,
            string registrationEndpoint,
            string jwksUri,
            List<string> responseTypesSupported,
            List<string> responseModesSupported,
            List<string> grantTypesSupported,
            List<string> subjectTypesSupported,
            List<string> scopesSupported,
            List<string> tokenEndpointAuthMethodsSupported,
            List<string> claimsSupported,
            List<string> codeChallengeMethodsSupported,
            string introspectionEndpoint,
            List<string> introspectionEndpointAuthMethodsSupported,
            string revocationEndpoint,
            List<string> revocationEndpointAuthMethodsSupported,
            string endSessionEndpoint,
            bool requestParameterSupported,
            List<string> requestObjectSigningAlgValuesSupported)
        {
            Issuer = issuer;
            AuthorizationEndpoint = authorizationEndpoint;
            TokenEndpoint = tokenEndpoint;
            RegistrationEndpoint = registrationEndpoint;
            JwksUri = jwksUri;
            // Lists are stored as given, not copied, so a caller that keeps the list it passed in
            // can still change what this object exposes.
            ResponseTypesSupported = responseTypesSupported;
            ResponseModesSupported = responseModesSupported;
            GrantTypesSupported = grantTypesSupported;
            SubjectTypesSupported = subjectTypesSupported;
            ScopesSupported = scopesSupported;
            TokenEndpointAuthMethodsSupported = tokenEndpointAuthMethodsSupported;
            ClaimsSupported = claimsSupported;
            CodeChallengeMethodsSupported = codeChallengeMethodsSupported;
            IntrospectionEndpoint = introspectionEndpoint;
            IntrospectionEndpointAuthMethodsSupported = introspectionEndpointAuthMethodsSupported;
            RevocationEndpoint = revocationEndpoint;
            RevocationEndpointAuthMethodsSupported = revocationEndpointAuthMethodsSupported;
            EndSessionEndpoint = endSessionEndpoint;
            // A bool rather than bool?, so a discovery document without
            // request_parameter_supported cannot be told apart from one that sets it to false.
            RequestParameterSupported = requestParameterSupported;
            RequestObjectSigningAlgValuesSupported = requestObjectSigningAlgValuesSupported;

        }
        /// <summary>
        /// The issuer is the identifier that tokens from this server carry in their iss claim.
        /// </summary>
        [JsonPropertyName("issuer")]
        public string Issuer { get; }

        [JsonPropertyName("authorization_endpoint")]
        public string AuthorizationEndpoint { get; }

        [JsonPropertyName("token_endpoint")]
        public string TokenEndpoint { get; }

        [JsonPropertyName("registration_endpoint")]
        public string RegistrationEndpoint { get; }

        /// <summary>
        /// Address of the JSON Web Key Set document, whose shape the Jwks class models.
        /// </summary>
        [JsonPropertyName("jwks_uri")]
        public string JwksUri { get; }

        [JsonPropertyName("response_types_supported")]
        public List<string> ResponseTypesSupported { get;}

        [JsonPropertyName("response_modes_supported")]
        public List<string> ResponseModesSupported { get; }

        [JsonPropertyName("grant_types_supported")]
        public List<string> GrantTypesSupported { get; }

        [JsonPropertyName("subject_types_supported")]
        public List<string> SubjectTypesSupported { get;  }

        [JsonPropertyName("scopes_supported")]
        public List<string> ScopesSupported { get; }

        [JsonPropertyName("token_endpoint_auth_methods_supported")]
        public List<string> TokenEndpointAuthMethodsSupported { get;}

        [JsonPropertyName("claims_supported")]
        public List<string> ClaimsSupported { get; }

        /// <summary>
        /// Lists the PKCE methods the server accepts for the code_challenge parameter.
        /// </summary>
        [JsonPropertyName("code_challenge_methods_supported")]
        public List<string> CodeChallengeMethodsSupported { get; }

        /// <summary>
        /// Endpoint for checking whether a token is still active; null when the metadata omits it.
        /// </summary>
        [JsonPropertyName("introspection_endpoint")]
        public string IntrospectionEndpoint { get; }

        [JsonPropertyName("introspection_endpoint_auth_methods_supported")]
        public List<string> IntrospectionEndpointAuthMethodsSupported { get; }

        [JsonPropertyName("revocation_endpoint")]
        public string RevocationEndpoint { get; }

        [JsonPropertyName("revocation_endpoint_auth_methods_supported")]
        public List<string> RevocationEndpointAuthMethodsSupported { get; }

        /// <summary>
        /// Endpoint for signing the user out; null when absent from the metadata.
        /// </summary>
        [JsonPropertyName("end_session_endpoint")]
        public string EndSessionEndpoint { get;  }

        [JsonPropertyName("request_parameter_supported")]
        public bool RequestParameterSupported { get;  }

        [JsonPropertyName("request_object_signing_alg_values_supported")]
        public List<string> RequestObjectSigningAlgValuesSupported { get; }
    }
}

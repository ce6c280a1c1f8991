/*
 * Models the JSON returned after a service app is registered, repeating the requested settings
 * together with the issued client id and the time it was issued.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{

    public class OktaServiceAppCreated
    {
        [JsonPropertyName("client_id")]
        public string ClientId { get; set; }

        /// <summary>
        /// The issue time arrives as a JSON number and is read into an int.
        /// </summary>
        [JsonPropertyName("client_id_issued_at")]
        public int ClientIdIssuedAt { get; set; }

        [JsonPropertyName("client_name")]
        public string ClientName { get; set; }

        /// <summary>
        /// Declared as object, so System.Text.Json fills it with a JsonElement, or null for a JSON
        /// null, rather than a string.
        /// </summary>
        [JsonPropertyName("client_uri")]
        public object ClientUri { get; set; }

        [JsonPropertyName("logo_uri")]
        public object LogoUri { get; set; }

        [JsonPropertyName("redirect_uris")]
        public List<object> RedirectUris { get; set; }

        [JsonPropertyName("response_types")]
        public List<string> ResponseTypes { get; set; }

        [JsonPropertyName("grant_types")]
        public List<string> GrantTypes { get; set; }

        [JsonPropertyName("jwks")]
        public Jwks Jwks { get; set; }

        [JsonPropertyName("token_endpoint_auth_method")]
        public string TokenEndpointAuthMethod { get; set; }

        [JsonPropertyName("application_type")]
        public string ApplicationType { get; set; }
    }
}

/*
 * Models a JWT header with its kid, alg and typ fields, the kid naming which key signed the token.
 */
using System;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaAppServiceJwtHeader
    {
        [JsonPropertyName("kid")]
        public string Kid { get; set; }
        [JsonPropertyName("alg")]
        public string Algorithm { get; set; }
        [JsonPropertyName("typ")]
        public string Type { get; set; }
    }
}

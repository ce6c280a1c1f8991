/*
 * Models the claims of a JWT payload: audience, issuer, subject, token id, and the exp and iat
 * times, which JWT encodes as whole seconds since the Unix epoch, hence long.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class AppServiceJwtPaylaod
    {
        [JsonPropertyName("aud")]
        public string Audience { get; set; }

        [JsonPropertyName("exp")]
        public long Expiration { get; set; }

        [JsonPropertyName("jti")]
        public string TokenIdentifier { get; set; }

        [JsonPropertyName("iat")]
        public long IssuedAt { get; set; }

        [JsonPropertyName("iss")]
        public string Issuer { get; set; }

        [JsonPropertyName("sub")]
        public string Sub { get; set; }
    }
}

/*
 * Wraps the deactivate link found under a response's _links object.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppLinks
    {
        [JsonPropertyName("deactivate")]
        public OktaServiceAppDeactivate Deactivate { get; set; }
    }
}

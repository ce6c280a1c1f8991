/*
 * Holds the href link read from a deactivate entry of a links object.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppDeactivate
    {
        [JsonPropertyName("href")]
        public string Href { get; set; }
    }
}

/*
 * Holds a single link, read from the JSON href key.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaGroupApps
    {
        [JsonPropertyName("href")]
        public string Href { get; set; }
    }
}

/*
 * Models an app record returned during removal: its id, name, status, and the links read from the
 * _links key.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppRemoval
    {
        [JsonPropertyName("id")]
        public string Id { get; set; }

        [JsonPropertyName("name")]
        public string Name { get; set; }

        [JsonPropertyName("status")]
        public string Status { get; set; }

        [JsonPropertyName("_links")]
        public OktaServiceAppLinks Links { get; set; }
    }
}

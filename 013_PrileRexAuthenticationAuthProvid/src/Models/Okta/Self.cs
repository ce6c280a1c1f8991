/*
 * A single link object that carries only its href string.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class Self
    {
        [JsonPropertyName("href")]
        public string Href { get; set; }
    }
}
